Imports System.IO
Imports SSVecDraw.SSCSTG.genGcode

''' <summary>
''' Each test builds its own frmMain through OpenMain, and the tests drive the real menus and
''' dialogs rather than calling the exporter directly.
''' </summary>
Public Class GcodeTests
    Inherits FormTests

    ''' <summary>
    ''' A 100 by 50 mm rectangle drawn 300 mm from the left and 200 mm from the top of the 400 mm
    ''' high stock, exported as the chosen job type. Returns the file's lines.
    ''' </summary>
    Private Shared Function Export(job As Func(Of frmMain, ToolStripItem), setUp As Action(Of frmMain), ByRef titles As List(Of String)) As String()
        Dim f = OpenMain()
        Shapes(f).Add(New DrawRectangle(300, 200, 100, 50))
        ' The job type is chosen before the feed rate and setUp, so a setUp can still override the
        ' 800 feed, as the non-numeric feed test does.
        job(f).PerformClick()
        f.txtFeedRate.Text = "800"
        setUp(f)
        Dim nc As String = TempFile(".nc")
        ' Run clicks Export while its timer types the .nc path into the save dialog, and it
        ' collects the title of every message box the export shows.
        titles = Run(Sub() f.menExport.PerformClick(), FileName(nc))
        ' File.Delete does nothing when the file is absent, so this cleanup also holds when the
        ' export failed.
        IO.File.Delete(Path.Combine(Application.StartupPath, "tmpdrw.tmp"))
        ' The file is split on line feeds only. If no file was written, an empty array comes back,
        ' which is what the error test expects.
        Return If(IO.File.Exists(nc), IO.File.ReadAllText(nc).Split(ControlChars.Lf), {})
    End Function

    ''' <summary>
    ''' Only the first line equal to expected(0) is anchored on. The rest must follow it directly,
    ''' and running past the end throws, which also fails the test.
    ''' </summary>
    Private Shared Sub AssertInOrder(lines() As String, ParamArray expected() As String)
        Dim at As Integer = Array.IndexOf(lines, expected(0))
        Assert.True(at >= 0, expected(0) & " missing")
        For i As Integer = 1 To expected.Length - 1
            Assert.Equal(expected(i), lines(at + i))
        Next
    End Sub

    <Fact>
    Public Sub Export_Laser_PowerAsSAndPassesLoweringZ()
        Dim titles As List(Of String) = Nothing
        Dim lines = Export(Function(f) f.MenLaser, Sub(f)
                                           f.menLaserPower.Text = "128"
                                           f.txtLaserPasses.Text = "2"
                                           f.cmbZMoves.SelectedIndex = 1
                                           f.txtZDistance.Text = "0.5"
                                       End Sub, titles)
        Assert.Equal({"Gcode generated"}, titles)
        ' Y counts up from the stock's bottom edge: the top edge at 200 mm from the top is Y200.
        AssertInOrder(lines, "G0X300Y200", "M3S128", "G1X400Y200F800", "G1X400Y150", "G1X300Y150", "G1X300Y200", "M5")
        ' Two passes switch the laser on twice, yet exactly one Z-0.5 line may appear across the
        ' whole file.
        Assert.Equal(2, lines.Count(Function(l) l = "M3S128"))
        Assert.Equal(1, lines.Count(Function(l) l = "Z-0.5"))
    End Sub

    <Fact>
    Public Sub Export_Plasma_PierceDwellArcDelayAndSafeZ()
        Dim titles As List(Of String) = Nothing
        Dim lines = Export(Function(f) f.menPlasma, Sub(f)
                                            f.menPierceTime.Checked = True
                                            f.txtPierceTime.Text = "2"
                                            f.menBeforeArcDelay.Checked = True
                                            f.txtBeforeArcDelay.Text = "3"
                                            f.txtSafeZPlasma.Text = "4"
                                        End Sub, titles)
        Assert.Equal({"Gcode generated"}, titles)
        ' The pierce dwell of 2 comes after the torch is lowered to Z0 and switched on, but before
        ' the first cut.
        AssertInOrder(lines, "G0X300Y200", "Z0", "M3S90000", "G4 P2", "G1X400Y200F800")
        ' The before-arc delay dwell comes after the last corner and before M5, and the safe Z of
        ' 4 follows the switch-off.
        AssertInOrder(lines, "G1X300Y200", "G4 P3", "M5", "Z4")

        ' Unticked, the pierce time adds no dwell.
        lines = Export(Function(f) f.menPlasma, Sub(f) f.txtPierceTime.Text = "2", titles)
        ' With the pierce time unticked, its text of 2 is ignored, so the cut follows M3 directly.
        AssertInOrder(lines, "G0X300Y200", "Z0", "M3S90000", "G1X400Y200F800")
    End Sub

    <Fact>
    Public Sub Export_PenKnife_PressAndSafeZInPlaceOfTheSpindle()
        Dim titles As List(Of String) = Nothing
        Dim lines = Export(Function(f) f.menPen, Sub(f)
                                         f.txtPressHeight.Text = "0.5"
                                         f.txtSafeZ.Text = "2"
                                     End Sub, titles)
        Assert.Equal({"Gcode generated"}, titles)
        AssertInOrder(lines, "G0X300Y200", "Z-0.5", "G1X400Y200F800")
        AssertInOrder(lines, "G1X300Y200", "Z2")
        ' The pen job presses to Z-0.5 and lifts to Z2 instead of switching a spindle, so no line
        ' starts with M at all.
        Assert.DoesNotContain(lines, Function(l) l.StartsWith("M"))
    End Sub

    <Fact>
    Public Sub Export_FeedThatIsNotANumber_EndsInTheExportError()
        Dim titles As List(Of String) = Nothing
        Dim lines = Export(Function(f) f.menPen, Sub(f) f.txtFeedRate.Text = "fast", titles)
        Assert.Equal({"Error Exporting"}, titles)
        ' A feed of "fast" shows only the export error box and writes no file, so Export returns
        ' no lines.
        Assert.Empty(lines)
    End Sub

    <Fact>
    Public Sub Convert_YFromTheBottom_UnitsScalingAndCurves()
        Dim file As String = TempFile(".svg")
        ' A 200 by 100 unit viewBox shown 100 by 50 mm gives 0.5 mm per unit. For example, M20 10
        ' becomes X10, and Y = 50 - 10*0.5 = 45 because Y is counted from the bottom.
        IO.File.WriteAllText(file, "<svg xmlns=""http://www.w3.org/2000/svg"" width=""100mm"" height=""50mm"" viewBox=""0 0 200 100"">" &
                             "<path d=""M20 10 L60 10""/><circle cx=""100"" cy=""50"" r=""20""/></svg>")
        Dim gc As New GCodeFromSVG With {.svgConvertToMM = True, .GCodeXYFeed = 500, .gcodeSpindleON = "M3", .gcodeSpindleOFF = "M5", .gcodeSpindleSpeed = 9}
        Dim mm() As String = gc.convertFromFile(file).Split(ControlChars.Lf)
        ' The circle's centre (100,50) and radius 20 become centre (50,25) and radius 10 mm, so
        ' cutting starts at its rightmost point (60,25).
        AssertInOrder(mm, "G0 X10 Y45", "M3 S9", "G1 X30 Y45 F500", "M5", "G0 X60 Y25", "M3 S9")
        ' The circle (centre 50,25, radius 10 mm) is cut in short steps that stay on it.
        Dim steps = mm.SkipWhile(Function(l) l <> "G0 X60 Y25").Where(Function(l) l.StartsWith("G1")).ToList()
        Assert.InRange(steps.Count, 16, 200)
        For Each l As String In steps
            ' The command word is skipped and the leading letter is stripped from X and Y. Take(2)
            ' leaves out a trailing F word. The invariant culture is used because the output uses
            ' dots.
            Dim v() As Double = l.Split(" "c).Skip(1).Take(2).Select(Function(s) Double.Parse(s.Substring(1), Globalization.CultureInfo.InvariantCulture)).ToArray()
            Assert.InRange(Math.Sqrt((v(0) - 50) ^ 2 + (v(1) - 25) ^ 2), 9.95, 10.05)
        Next
        ' The last step closes the circle at its starting point.
        Assert.Equal("G1 X60 Y25", steps.Last())

        gc.svgConvertToMM = False
        ' Left in user units, the path's start (20,10) keeps X20 and flips to Y = 100 - 10 = 90.
        Assert.Contains("G0 X20 Y90", gc.convertFromFile(file))
        ' Scaled, the larger side (200 units) becomes 400.
        gc.SvgScaleApply = True
        gc.SvgMaxSize = 400
        ' A scale factor of 400/200 = 2 maps (20,10) to X40 and Y = 200 - 20 = 180.
        Assert.Contains("G0 X40 Y180", gc.convertFromFile(file))
    End Sub
End Class
