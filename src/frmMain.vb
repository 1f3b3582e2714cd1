''' <summary>
''' Fetches a forecast for the typed location and unit through clsWeather on each Get click, fills
''' the labels, picture and XML box, and shows any failure in a message box.
''' </summary>
Public Class frmMain

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cboUnit.SelectedIndex = 0

    End Sub

    Private Sub btnGet_Click(sender As Object, e As EventArgs) Handles btnGet.Click
        Try
            Dim weather As New clsWeather(txtLocation.Text, cboUnit.Text)
            lblDay.Text = "Day: " & weather.day()
            lblCase.Text = "Weather: " & weather.Case()
            lblLow.Text = "Low: " & weather.Low()
            lblHigh.Text = "High: " & weather.high()
            lblWind.Text = "Wind: " & weather.Wind()
            lblSunrise.Text = "Sunrise: " & weather.Sunrise()
            lblSunset.Text = "Sunset: " & weather.Sunset()
            ' The code string becomes an integer and is cast to conditionCode, so ToString gives
            ' the member name, or the bare digits when no member has that value.
            lblCode.Text = "Condition: " & CType(CInt(weather.GetWeatherCode()), clsWeather.conditionCode).ToString()
            ' Reading the bytes into memory first keeps the icon file from staying locked by the
            ' Image, so it can be rewritten later.
            picWeather.Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(weather.GetImage())))
            txtXML.Text = weather.getXML()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

End Class
