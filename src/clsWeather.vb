' Fetches a weather forecast RSS document for the location and unit passed to the constructor, and
' answers questions about it by slicing strings rather than walking the XML tree. The constructor
' must succeed first, because it fills the two text fields that every other method reads. The
' forecast, wind and astronomy getters cut out the attribute text of one yweather element.
' Accessors then pick a single attribute from that text and capitalise it with FormatString. The
' image methods read the first attribute value inside the CDATA description.
Imports System.Xml
Imports System.Text.RegularExpressions
Public Class clsWeather

    Private _code As Integer
    ''' <summary>
    ''' The whole loaded document as text, set by the constructor. It becomes "null" only just
    ''' before the constructor throws.
    ''' </summary>
    Private FullTextXML As String
    ''' <summary>
    ''' Text between the first "&lt;![CDATA[" and the next "]]&gt;", or "Error" when that slice
    ''' fails.
    ''' </summary>
    Private PartTextXML As String


    ''' <summary>
    ''' Values run from 0 to 47, plus 3200 for not_available. The names with a trailing underscore
    ''' let two numbers share one description.
    ''' </summary>
    Public Enum conditionCode
   tornado = 0
   tropical_storm = 1
   hurricane = 2
   severe_thunderstorms = 3
   thunderstorms = 4
   mixed_rain_and_snow = 5
   mixed_rain_and_sleet = 6
   mixed_snow_and_sleet = 7
   freezing_drizzle = 8
   drizzle = 9
   freezing_rain = 10
   showers = 11
   showers_ = 12
   snow_flurries = 13
   light_snow_showers = 14
   blowing_snow = 15
   snow = 16
   hail = 17
   sleet = 18
   dust = 19
   foggy = 20
   haze = 21
   smoky = 22
   blustery = 23
   windy = 24
   cold = 25
   cloudy = 26
   mostly_cloudy_night = 27
   mostly_cloudy_day = 28
   partly_cloudy_night = 29
   partly_cloudy_day = 30
   clear_night = 31
   sunny = 32
   fair_night = 33
   fair_day = 34
   mixed_rain_and_hail = 35
   hot = 36
   isolated_thunderstorms = 37
   scattered_thunderstorms = 38
   scattered_thunderstorms_ = 39
   scattered_showers = 40
   heavy_snow = 41
   scattered_snow_showers = 42
   heavy_snow_ = 43
   partly_cloudy = 44
   thundershowers = 45
   snow_showers = 46
   isolated_thundershowers = 47
   not_available = 3200
    End Enum


    Public Function GetWeatherCode() As String

        ' The match starts at the first "=" that has a value after it, and Value includes that "="
        ' and the quotes. For img src="a/28.gif" it is ="a/28.gif", which the next line splits and
        ' unquotes to a/28.gif.
        Dim WeatherImage As String = Regex.Match(PartTextXML, "\s*=\s*(?:""(?<1>[^""]*)""|(?<1>\S+))").Value
        Dim weatherImg As String = WeatherImage.Split("="c)(1).Replace("""", "")
        Dim dot_indx As Integer = weatherImg.IndexOf(".gif")
        ' Takes the file name before ".gif", so ".../28.gif" gives "28" and ".../3200.gif" gives
        ' "3200". Without ".gif", IndexOf is -1 and Substring throws.
        Return IO.Path.GetFileName(weatherImg.Substring(0, dot_indx))

    End Function

    Private Function GetStr(ByVal str As String) As String
        Try
            ' The marker is 9 characters long. If it is absent, IndexOf gives -1, so the start
            ' becomes 8. A missing "]]>" makes the length negative, Substring throws, and "Error"
            ' is returned.
            Dim idxStart As Integer = str.IndexOf("<![CDATA[") + Len("<![CDATA[")
            Dim idxEnd As Integer = str.IndexOf("]]>")
            Dim result As String = str.Substring(idxStart, idxEnd - idxStart)
            Return result
        Catch ex As Exception
            Return "Error"
        End Try

    End Function

    Public Function getXML() As String
        Return FullTextXML

    End Function

    Private Function GetWeather(ByVal str As String) As String
        ' The result is the attribute text between the element name and the first "/>". For
        ' example, <yweather:forecast day="Mon" low="12" /> gives  day="Mon" low="12" with its
        ' trailing space. GetWind and GetAstronomy cut their elements the same way.
        Dim idxStart As Integer = str.IndexOf("<yweather:forecast") + Len("<yweather:forecast")
        Dim tmp As String = str.Substring(idxStart)
        Dim idxEnd As Integer = tmp.IndexOf("/>")
        Dim result As String = tmp.Substring(0, idxEnd)
        Return result

    End Function

    Private Function GetWind(ByVal str As String) As String
        Dim idxStart As Integer = str.IndexOf("<yweather:wind") + Len("<yweather:wind")
        Dim tmp As String = str.Substring(idxStart)
        Dim idxEnd As Integer = tmp.IndexOf("/>")
        Dim result As String = tmp.Substring(0, idxEnd)
        Return result

    End Function

    Public Function GetAstronomy(ByVal str As String) As String
        Dim idxStart As Integer = str.IndexOf("<yweather:astronomy") + Len("<yweather:astronomy")
        Dim tmp As String = str.Substring(idxStart)
        Dim idxEnd As Integer = tmp.IndexOf("/>")
        Dim result As String = tmp.Substring(0, idxEnd)
        Return result

    End Function

    ''' <summary>
    ''' Any failure here, from the network or from parsing, is replaced by a plain exception with
    ''' the message "Null XML".
    ''' </summary>
    Public Sub New(p As String, U As String)
        Dim xmldoc As New XmlDocument
        Dim str As String

        str = "http://xml.weather.yahoo.com/forecastrss?p=" + p + "&u=" + U
        Try
            xmldoc.Load(str)
            FullTextXML = xmldoc.OuterXml

            ' OuterXml writes CDATA sections back out with their markers, so GetStr can find them
            ' in the text.
            PartTextXML = GetStr(FullTextXML)
        Catch ex As Exception
            FullTextXML = "null"
            Throw New Exception("Null XML")
        End Try

    End Sub

    ''' <summary>
    ''' Returns False instead of throwing, so GetImage can decide whether to download.
    ''' </summary>
    Public Function Delete(filename As String) As Boolean
        Try
            IO.File.Delete(filename)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Function GetImage() As String
        Dim WeatherImage As String = Regex.Match(PartTextXML, "\s*=\s*(?:""(?<1>[^""]*)""|(?<1>\S+))").Value
        Dim weatherImg As String = WeatherImage.Split("="c)(1).Replace("""", "")
        ' The file is saved in the temp folder under the image's own name, so the same image
        ' always maps to the same path. If an existing file cannot be deleted, nothing is
        ' downloaded but that path is still returned.
        Dim TempPath = My.Computer.FileSystem.SpecialDirectories.Temp
        Using WebClient As New System.Net.WebClient
            Dim file As String = TempPath + "\" + System.IO.Path.GetFileName(weatherImg)
            If System.IO.File.Exists(file) = True Then
                If Delete(file) = True Then
                    WebClient.DownloadFile(weatherImg, file)
                End If
            Else
                WebClient.DownloadFile(weatherImg, file)
            End If
            Return file
        End Using

    End Function

    Public Function GetWeather() As String

        ' Reads only the first forecast element in the document.
        Return GetWeather(FullTextXML)

    End Function

    Public Function Low() As String

        Dim low_str As String
        Dim w As String = GetWeather()
        w = w.ToLower()
        ' Takes the text from the first "low" up to the next space, so low="12" returns 12. If no
        ' space follows, IndexOf is -1 and Substring throws.
        Dim indx = w.IndexOf("low")
        Dim tmp = w.Substring(indx)
        Dim indxSpace As Integer = tmp.IndexOf(" ")
        low_str = tmp.Substring(0, indxSpace)
        Return low_str.Split("="c)(1).Replace("""", "")

    End Function

    Public Function high() As String

        Dim hi_str As String
        Dim w As String = GetWeather()
        w = w.ToLower()
        ' Works the same way as Low, using the first "high" attribute.
        Dim indx = w.IndexOf("high")
        Dim tmp = w.Substring(indx)
        Dim indxSpace As Integer = tmp.IndexOf(" ")
        hi_str = tmp.Substring(0, indxSpace)
        Return hi_str.Split("="c)(1).Replace("""", "")

    End Function

    Public Function day() As String

        Dim day_str As String
        Dim w As String = GetWeather()
        w = w.ToLower()
        Dim indx = w.IndexOf("day")
        Dim tmp = w.Substring(indx)
        Dim indxSpace As Integer = tmp.IndexOf(" ")
        day_str = tmp.Substring(0, indxSpace)
        ' FormatString turns the lowercased mon back into Mon.
        Return FormatString(day_str.Split("="c)(1).Replace("""", ""))

    End Function

    Public Function [Case]() As String
        Dim weather_case As String
        Dim w As String = GetWeather()
        w = w.ToLower()
        ' The value is cut at its closing quote, so text="partly cloudy" yields "Partly cloudy".
        Dim indx = w.IndexOf("text")
        Dim tmp = w.Substring(indx)
        ' The second quote closes the value, so spaces inside the value are kept, which Low's
        ' space cut would not allow.
        Dim indxQuote As Integer = tmp.IndexOf("""", tmp.IndexOf("""") + 1)
        weather_case = tmp.Substring(0, indxQuote)
        Return FormatString(weather_case.Split("="c)(1).Replace("""", ""))

    End Function


    Public Function Wind() As String
        Dim wind_str As String
        Dim w As String = GetWind(FullTextXML).ToLower()
        ' Works like Low, but on the wind element's speed attribute. FormatString leaves a numeric
        ' value unchanged.
        Dim indx = w.IndexOf("speed")
        Dim tmp = w.Substring(indx)
        Dim indxSpace As Integer = tmp.IndexOf(" ")
        wind_str = tmp.Substring(0, indxSpace)
        Return FormatString(wind_str.Split("="c)(1).Replace("""", ""))

    End Function

    Public Function Sunrise() As String
        Dim sunrise_str As String
        Dim w As String = GetAstronomy(FullTextXML).ToLower()
        Dim indx = w.IndexOf("sunrise")
        Dim tmp = w.Substring(indx)
        ' The value contains a space, so the cut is made at " am" instead: sunrise="6:45 am" gives
        ' 6:45, and "am" is added back to make 6:45am.
        Dim indxSpace As Integer = tmp.IndexOf(" am")
        sunrise_str = tmp.Substring(0, indxSpace)
        Return FormatString(sunrise_str.Split("="c)(1).Replace("""", "")) & "am"

    End Function

    Public Function Sunset() As String
        Dim sunset_str As String
        Dim w As String = GetAstronomy(FullTextXML).ToLower()
        Dim indx = w.IndexOf("sunset")
        Dim tmp = w.Substring(indx)
        ' Works like Sunrise, using " pm", so sunset="7:30 pm" gives 7:30pm.
        Dim indxSpace As Integer = tmp.IndexOf(" pm")
        sunset_str = tmp.Substring(0, indxSpace)
        Return FormatString(sunset_str.Split("="c)(1).Replace("""", "")) & "pm"

    End Function

    ''' <summary>
    ''' Upper-cases only the first character and leaves the rest as given. An empty string throws at
    ''' index 0.
    ''' </summary>
    Private Function FormatString(ByVal [string] As String) As String
        Dim letter As Char = [string](0)
        letter = UCase(letter)
        Dim result As String = letter & [string].Substring(1)

        Return result
    End Function


End Class
