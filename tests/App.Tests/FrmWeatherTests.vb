' The eight day forecast form, shown as the program shows it, with the icons beside App.exe as
' the current directory.
Imports System.Drawing
Imports System.Windows.Forms
Imports Weather
Imports Xunit

''' <summary>
''' Exercises the weather form through its named controls, checking the day list, the forecast
''' labels and the colours actually drawn on the chart panel. Each test builds and shows a form with
''' Open, then acts by selecting list items or clicking buttons. Shows checks the labels and
''' picture, and Pixel with Near checks what reached the screen.
''' </summary>
Public Class FrmWeatherTests
    Private Shared Function Open() As FrmWeather
        ' Set before the form is built, so any relative paths it uses resolve from the test output
        ' folder.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Dim F As New FrmWeather()
        F.Show()
        ' Pumps pending messages so load and first paint handlers run before controls are read.
        Application.DoEvents()
        Return F
    End Function

    ' The colour on screen at (X, Y) of the form's chart panel.
    Private Shared Function Pixel(F As FrmWeather, X As Integer, Y As Integer) As Color
        Application.DoEvents()
        ' CopyFromScreen reads the real screen, so the form must be visible and uncovered, and
        ' painting needs time to land first.
        Threading.Thread.Sleep(300)
        Dim P As Point = F.Controls("panChart").PointToScreen(New Point(X, Y))
        Using B As New Bitmap(1, 1), G As Graphics = Graphics.FromImage(B)
            G.CopyFromScreen(P, Point.Empty, New Size(1, 1))
            Return B.GetPixel(0, 0)
        End Using
    End Function

    Private Shared Sub Shows(F As FrmWeather, High As String, Low As String, Desc As String)
        Assert.Equal(High, F.Controls("lblHigh").Text)
        Assert.Equal(Low, F.Controls("lblLow").Text)
        Assert.Equal(Desc, F.Controls("lblDesc").Text)
        Assert.NotNull(CType(F.Controls("picForcast"), PictureBox).Image)
    End Sub

    Private Shared Sub Near(Expected As Color, Actual As Color)
        ' Each channel may differ by up to 39, so DarkSlateBlue (72,61,139) against a seen
        ' (80,60,130) passes.
        Assert.True(Math.Abs(CInt(Expected.R) - Actual.R) < 40 AndAlso Math.Abs(CInt(Expected.G) - Actual.G) < 40 AndAlso
                    Math.Abs(CInt(Expected.B) - Actual.B) < 40, $"{Expected} expected, {Actual} seen")
    End Sub

    <Fact>
    Public Sub StartListsTheDaysAndShowsTheFirst()
        Using F = Open()
            Dim L = CType(F.Controls("lstDays"), ListBox)
            Assert.Equal(8, L.Items.Count)
            Assert.Equal("Thu Nov 18", L.SelectedItem)
            Shows(F, "High: 59", "Low: 38", "Partly Cloudy")
        End Using
    End Sub

    <Fact>
    Public Sub SelectingADayShowsItsForecast()
        Using F = Open()
            Dim L = CType(F.Controls("lstDays"), ListBox)
            L.SelectedItem = "Sun Nov 21"
            Shows(F, "High: 53", "Low: 42", "Partly Cloudy")
            L.SelectedItem = "Wed Nov 24"
            Shows(F, "High: 57", "Low: 38", "Showers")
        End Using
    End Sub

    <Fact>
    Public Sub ChartDrawsTheBars()
        Using F = Open()
            CType(F.Controls("btnChart"), Button).PerformClick()
            Near(Color.DarkSlateBlue, Pixel(F, 100, 30))
            Near(Color.MidnightBlue, Pixel(F, 230, 30))
            ' DeepSkyBlue is the colour the clear test expects, so this point should show bare
            ' panel, not a bar.
            Near(Color.DeepSkyBlue, Pixel(F, 350, 30))
        End Using
    End Sub

    <Fact>
    Public Sub ClearPaintsThePanelBlue()
        Using F = Open()
            CType(F.Controls("btnChart"), Button).PerformClick()
            ' Lets the chart paint first, so the check at x 230, which showed MidnightBlue, proves
            ' clearing painted over it.
            Application.DoEvents()
            CType(F.Controls("btnClear"), Button).PerformClick()
            Near(Color.DeepSkyBlue, Pixel(F, 230, 30))
        End Using
    End Sub
End Class
