Namespace Weather
Public Class FrmWeather
    Dim MyPath As String
    ' Arrays defined to store the weather data
    Dim FC_Day() As String = {"Thu", "Fri", "Sat", "Sun", "Mon", "Tue", "Wed", "Thu"}
    Dim FC_Date() As String = {"Nov 18", "Nov 19", "Nov 20", "Nov 21", "Nov 22", "Nov 23", "Nov 24", "Nov 25"}
    ''' <summary>
    ''' Every code here must also appear in W_Code, because the selection handler uses its position
    ''' there to index W_Desc and W_Image.
    ''' </summary>
    Dim FC_Desc() As String = {"P_CL", "SU", "M_SU", "P_CL", "P_CL", "P_CL", "SH", "M_CL"}
    Dim FC_High() As Integer = {59, 52, 57, 53, 59, 63, 57, 53}
    Dim FC_Low() As Integer = {38, 37, 37, 42, 44, 43, 38, 38}
    ''' <summary>
    ''' W_Code, W_Desc and W_Image are parallel, so the same index gives a code, its text and its
    ''' icon file.
    ''' </summary>
    Dim W_Code() As String = {"P_CL", "SU", "M_SU", "SH", "M_CL", "W"}
    Dim W_Desc() As String = {"Partly Cloudy", "Sunny", "Mostly Sunny", "Showers", "Mostly Cloudy", "Windy"}
    Dim W_Image() As String = {"30.gif", "32.gif", "34.gif", "11.gif", "28.gif", "24.gif"}
    Private Sub FrmWeather_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Define the app's working directory.
        MyPath = System.IO.Directory.GetCurrentDirectory()
        'Fill the list box lstDays
        Dim I As Integer
        ' MyPath is set first because selecting index 0 below raises lstDays_SelectedIndexChanged,
        ' which loads an icon from that folder.
        For I = 0 To FC_Day.Length - 1
            lstDays.Items.Add(FC_Day(I) & " " & FC_Date(I))
        Next
        '    Select the first item in the list box.
        lstDays.SelectedIndex = 0
    End Sub

    Private Sub lstDays_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDays.SelectedIndexChanged
        Dim I, J As Integer
        'Get the index of the selected day from the list box lstDays
        I = lstDays.SelectedIndex
        'Display the high and low temps for that date
        lblHigh.Text = "High: " & FC_High(I)
        lblLow.Text = "Low: " & FC_Low(I)
        'Get the corresponding weather code for the iindexed date 
        J = Array.IndexOf(W_Code, FC_Desc(I))
        'Get the weather desctiption for the selected date 
        lblDesc.Text = W_Desc(J)
        'Display the corresponding image for the index selected date
        picForcast.Image = Image.FromFile(IO.Path.Combine(MyPath, W_Image(J)))
    End Sub

    ''' <summary>
    ''' Each day gets a 45-pixel bar in a 50-pixel row at five pixels per degree, so eight rows fill
    ''' the 400-pixel panel and a high of 59 gives a 295-pixel bar.
    ''' </summary>
    Private Sub btnChart_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) _
                               Handles btnChart.Click
        ' The low bar is drawn over the high bar from the same left edge, so both show while the
        ' low is smaller.
        Dim I As Integer
        '   Select a font to write text on the panel.
        Dim TextFont As New System.Drawing.Font("Courier New", 12)
        Dim ChartGraphics As Graphics = panChart.CreateGraphics()
        '  Panel panChart will be used to draw rectangles for each forecast for days 0 to 7 of the weather arrays
        For I = 0 To FC_Low.Length - 1
            ' Draw a rectangle on the panel for each forecast; the rectangle's
            ' width corresponding to the current forecast temperature.
            '
            '  Parameters:
            '         1. What object to use for the fill (paint).
            '         2. The X position for the upper left corner of the rectangle.
            '         3. The Y position for the upper left corner of the rectangle.
            '         4. The width of the rectangle.
            '         5. The height of a rectangle.
            '
            '  Construct the rectangles by progressively dropping the Y position
            '  of the upper left corner so that each successive rectangle is
            '  placed immediately below the last one; then fill.
            ChartGraphics.FillRectangle(Brushes.MidnightBlue, 0, 50 * I, FC_High(I) * 5, 45)
            ' Draw the rectangle's outline.
            ChartGraphics.DrawRectangle(Pens.Black, 0, 50 * I, FC_High(I) * 5, 45)


            'Draw another rectangles within the above
            ' constructs the rectangles by progressively dropping the Y position 
            ChartGraphics.FillRectangle(Brushes.DarkSlateBlue, 0, 50 * I, FC_Low(I) * 5, 45)
            ' Draw the rectangle's outline.
            ChartGraphics.DrawRectangle(Pens.Black, 0, 50 * I, FC_Low(I) * 5, 45)

            ' Now put the text on each rectangle
            '
            '   Parameters:
            '         1. The text that is to be "drawn".
            '         2. The font to use.
            '         3. A brush to "cover" the paint.
            '         4. The X position for the upper left corner.
            '         5. The Y position for the upper left corner.
            ChartGraphics.DrawString(FC_Low(I), TextFont, Brushes.AntiqueWhite, FC_Low(I) * 5 - 25, 50 * I + 5)
            ' Labels sit 25 pixels inside each bar's end, so 59 is drawn at x = 270.
            ChartGraphics.DrawString(FC_High(I), TextFont, Brushes.AntiqueWhite, FC_High(I) * 5 - 25, 50 * I + 5)

        Next
        ChartGraphics.Dispose()
        TextFont.Dispose()
    End Sub

    ''' <summary>
    ''' DeepSkyBlue matches the form colour the panel shows.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' Clear the chart by panChart
        Dim ChartGraphics As Graphics = panChart.CreateGraphics()
        ChartGraphics.Clear(Color.DeepSkyBlue)
        ChartGraphics.Dispose()
    End Sub
End Class
End Namespace
