Imports System.Drawing
Imports System.IO

''' <summary>Settings, trend graph, help and about.</summary>
Public Class DialogTests
    Inherits ProgramTest

    <Fact>
    Public Sub SettingsOkKeepsThePortAndCancelChangesNothing()
        ' CheckSettings reads the port back through this form's ComPort after each dialog.
        Start()
        CheckSettings(form, Function() form.ComPort)
    End Sub

    ''' <summary>Red and blue pixels inside the plot area of the trend window.</summary>
    Private Function SeriesPixels() As Integer
        ' DrawToBitmap captures the trend window with its frame. The counted rectangle is inset
        ' two pixels from the painted plot area to leave out its border, then turned into screen
        ' coordinates and offset into bitmap coordinates.
        Click(form, "mnuToolThermoTrend")
        Dim trend = WaitForm("ThermologgerTrend")
        Return OnUi(Function()
                        Using bmp As New Bitmap(trend.Width, trend.Height)
                            trend.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
                            Dim area = trend.RectangleToScreen(New Rectangle(62, 32, trend.ClientSize.Width - 124, trend.ClientSize.Height - 74))
                            area.Offset(-trend.Left, -trend.Top)
                            ' The bitmap already holds the image, so the window can close before
                            ' the count.
                            trend.Close()
                            Return Enumerable.Range(area.Left, area.Width).Sum(Function(x) Enumerable.Range(area.Top, area.Height).Count(Function(y)
                                                                                                                                        Dim c = bmp.GetPixel(x, y)
                                                                                                                                        ' Only exact red or blue counts, so the light gray
                                                                                                                                        ' grid lines and the black border add nothing.
                                                                                                                                        Return c.ToArgb() = Color.Red.ToArgb() OrElse c.ToArgb() = Color.Blue.ToArgb()
                                                                                                                                    End Function))
                        End Using
                    End Function)
    End Function

    <Fact>
    Public Sub TrendDrawsTheLoadedRecords()
        Start(Records(3))
        ' Three records draw red and blue lines and markers inside the plot.
        Assert.True(SeriesPixels() > 0)
    End Sub

    <Fact>
    Public Sub TrendWithoutRecordsDrawsOnlyTheAxes()
        Start()
        ' With no records only the axes are drawn, and their red and blue labels lie outside the
        ' counted area.
        Assert.Equal(0, SeriesPixels())
    End Sub

    <Fact>
    Public Sub AboutShowsTheTitle()
        Start()
        Assert.Equal("THERMOLOGGER", AboutTitle(form))
    End Sub

    <Fact>
    Public Sub HelpIndexOpensTheHelpPage()
        Start()
        ' ShowHelp returns the path handed to the help viewer, after checking that it exists in
        ' the working folder.
        Assert.Equal("THERMOLOGGER.html", ShowHelp(form))
    End Sub
End Class
