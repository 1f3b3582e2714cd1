''' <summary>
''' Drives frmMain and clsWeather against the in-process feed. The shared constructor starts that
''' feed on a free port and sets it as the default WebRequest proxy, so lookups are answered from
''' locations.txt.
''' </summary>
Public Class WeatherTests

    ' The stand-in feed serves in-process; the proxy setting is the one http_proxy fills for a user's run.
    Shared Sub New()
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & WeatherFeed.Feed.Start(0))
    End Sub

    <Fact>
    Public Sub GetWeatherShowsTheForecastOfTheLocation()
        Using form As New frmMain()
            form.Show()
            form.Controls("txtLocation").Text = "94103"
            ' Typing "c" selects Celsius, so the feed converts the stored lows, highs and wind
            ' before the labels show them.
            form.Controls("cboUnit").Text = "c"
            CType(form.Controls("btnGet"), Button).PerformClick()
            Dim shown = Function(name As String) form.Controls(name).Text
            Assert.Equal("Day: " & Date.Today.ToString("ddd", Globalization.CultureInfo.InvariantCulture), shown("lblDay"))
            Assert.Equal("Weather: Mostly cloudy", shown("lblCase"))
            Assert.Equal("Low: 9", shown("lblLow"))
            Assert.Equal("High: 14", shown("lblHigh"))
            Assert.Equal("Wind: 14", shown("lblWind"))
            Assert.Equal("Sunrise: 7:17am", shown("lblSunrise"))
            Assert.Equal("Sunset: 4:52pm", shown("lblSunset"))
            Assert.Equal("Condition: mostly_cloudy_day", shown("lblCode"))
            Assert.NotNull(CType(form.Controls("picWeather"), PictureBox).Image)
            Assert.Contains("<title>Weather - San Francisco</title>", shown("txtXML"))
        End Using
    End Sub

    <Fact>
    Public Sub UnknownLocationThrowsNullXml()
        ' With an unknown code the feed answers 404, and clsWeather's constructor is expected to
        ' throw an Exception whose message is "Null XML".
        Assert.Equal("Null XML", Assert.Throws(Of Exception)(Function() New clsWeather("00000", "c")).Message)
    End Sub

    <Fact>
    Public Sub GetImageReplacesTheIconThatIsThereAndCodesKeepAllTheirDigits()
        Assert.Equal("3200", New clsWeather("99501", "f").GetWeatherCode())
        Dim weather As New clsWeather("60601", "f")
        Assert.Equal("5", weather.GetWeatherCode())
        Dim icon As String = weather.GetImage()
        ' The icon is overwritten with non-GIF text, so the final assert passes only if GetImage
        ' writes the file again at the same path.
        IO.File.WriteAllText(icon, "old")
        Assert.Equal(icon, weather.GetImage())
        Assert.StartsWith("GIF", IO.File.ReadAllText(icon))
    End Sub

End Class
