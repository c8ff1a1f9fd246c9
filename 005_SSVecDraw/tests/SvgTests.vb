Imports System.IO

''' <summary>
''' Drives frmMain as a user would: its toolbar items are clicked, and the dialogs they open are
''' answered from a timer that runs inside their modal loops.
''' </summary>
Friend Module FormDriver
    Function Shapes(f As frmMain) As CyteBex.Draw.GraphicsList
        Return f.Canvas.DrawArea1.GraphicsList
    End Function

    Function TempFile(ext As String) As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ext)
    End Function

    ''' <summary>Types the path into a file dialog and clicks Open or Save.</summary>
    Function FileName(p As String) As Func(Of Form, Boolean)
        Return Function(d)
                   Dim all As New List(Of Control)
                   Dim walk As Action(Of Control) = Sub(c)
                                                        all.Add(c)
                                                        For Each ch As Control In c.Controls : walk(ch) : Next
                                                    End Sub
                   walk(d)
                   Dim box = all.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList)
                   Dim ok = all.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = "Save" OrElse b.Text = "Open")
                   If box Is Nothing OrElse ok Is Nothing Then Return False
                   box.Text = p
                   ok.PerformClick()
                   Return True
               End Function
    End Function

    ''' <summary>Clicks a button of one of the program's own dialogs, by its name.</summary>
    Function Click(name As String, Optional before As Action(Of Form) = Nothing) As Func(Of Form, Boolean)
        Return Function(d)
                   Dim found() As Control = d.Controls.Find(name, True)
                   If found.Length = 0 Then Return False
                   If before IsNot Nothing Then before(d)
                   CType(found(0), Button).PerformClick()
                   Return True
               End Function
    End Function

    ''' <summary>
    ''' Runs the action with a timer answering each dialog that opens, in turn, once no message box
    ''' covers it; a message box is closed and its title noted. Returns those titles.
    ''' </summary>
    Function Run(action As Action, ParamArray answers() As Func(Of Form, Boolean)) As List(Of String)
        Dim titles As New List(Of String)
        Dim queue As New Queue(Of Func(Of Form, Boolean))(answers)
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   For Each d As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If Not d.Visible OrElse Not d.Modal OrElse Not d.Enabled Then Continue For
                                       If d.GetType().Name = "MessageBoxForm" Then
                                           titles.Add(d.Text)
                                           d.Close()
                                       ElseIf queue.Count > 0 AndAlso queue.Peek()(d) Then
                                           queue.Dequeue()
                                       End If
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        Assert.Empty(queue)
        Return titles
    End Function

    ''' <summary>
    ''' The program runs tracer.exe from its own folder and keeps its temporary files there; under
    ''' the test runner that is the test host's folder. The build's tracer goes there for the
    ''' action, and it and the files the action left go after.
    ''' </summary>
    Sub WithTracer(action As Action)
        Dim dir As String = Application.StartupPath
        Dim target As String = Path.Combine(dir, "tracer.exe")
        Dim copied As Boolean = Not IO.File.Exists(target)
        If copied Then IO.File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tracer.exe"), target)
        Try
            action()
        Finally
            If copied Then IO.File.Delete(target)
            IO.File.Delete(Path.Combine(dir, "tmpsvg.dat"))
            IO.File.Delete(Path.Combine(dir, "tmptxtsvg.dat"))
            ' Mono's Bitmap.Save takes the backslash literally, which the mapped file calls cannot.
            Process.Start("rm", "-f """ & dir & "\tmpbmp.bmp""").WaitForExit()
        End Try
    End Sub

    Function OpenMain() As frmMain
        Dim f As New frmMain()
        f.Show()
        Application.DoEvents()
        Return f
    End Function
End Module

''' <summary>Closes the windows a test opened, passed or failed.</summary>
Public MustInherit Class FormTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Next
    End Sub
End Class

Public Class SvgTests
    Inherits FormTests

    Private Const HandSvg As String =
        "<svg xmlns=""http://www.w3.org/2000/svg"" width=""10cm"" height=""5cm"" viewBox=""0 0 200 100"">" &
        "<rect x=""10"" y=""20"" width=""30"" height=""40""/>" &
        "<g transform=""translate(100,10) scale(2)""><ellipse cx=""10"" cy=""10"" rx=""5"" ry=""3""/>" &
        "<path d=""m 0 20 l 10 0 v 5 h -10 z""/></g></svg>"

    ' As potrace writes it: pt units, a flipping group transform and relative commands.
    Private Const PotraceSvg As String =
        "<?xml version=""1.0"" standalone=""no""?>" & vbLf &
        "<!DOCTYPE svg PUBLIC ""-//W3C//DTD SVG 20010904//EN"" ""http://www.w3.org/TR/2001/REC-SVG-20010904/DTD/svg10.dtd"">" & vbLf &
        "<svg version=""1.0"" xmlns=""http://www.w3.org/2000/svg"" width=""72pt"" height=""36pt"" viewBox=""0 0 72 36"">" &
        "<metadata>Created by potrace</metadata><g transform=""translate(0,36) scale(0.1,-0.1)"" fill=""#000000"" stroke=""none"">" &
        "<path d=""M100 60 l0 200 300 0 0 -200 -300 0z""/></g></svg>"

    Private Shared Sub AssertBounds(o As DrawObject, x As Single, y As Single, w As Single, h As Single, Optional tolerance As Single = 0.01F)
        Dim b As RectangleF = o.GetBounds()
        Assert.True(Math.Abs(b.X - x) <= tolerance AndAlso Math.Abs(b.Y - y) <= tolerance AndAlso
                    Math.Abs(b.Width - w) <= tolerance AndAlso Math.Abs(b.Height - h) <= tolerance, "Bounds " & b.ToString())
    End Sub

    <Fact>
    Public Sub Save_ThenImport_BringsTheSameOutlinesBackInPlace()
        Dim f = OpenMain()
        Shapes(f).Add(New DrawRectangle(20, 30, 50, 40))
        Shapes(f).Add(New DrawEllipse(100, 50, 60, 40))
        Dim file As String = TempFile(".svg")
        Run(Sub() f.menSaveFile.PerformClick(), FileName(file))
        Assert.Contains("width=""500mm"" height=""400mm""", IO.File.ReadAllText(file))

        Run(Sub() f.menLoad.PerformClick(), FileName(file))
        Dim all = f.Canvas.GetAllShapes()
        Assert.Equal(4, all.Count)
        Assert.True(all(2).Selected AndAlso all(3).Selected AndAlso Not all(0).Selected)
        AssertBounds(all(2), 20, 30, 50, 40)
        AssertBounds(all(3), 100, 50, 60, 40)
    End Sub

    <Fact>
    Public Sub Import_HandMadeAndPotraceFiles_AtTheirSizeInMm()
        Dim f = OpenMain()
        Dim hand As String = TempFile(".svg"), traced As String = TempFile(".SVG")
        IO.File.WriteAllText(hand, HandSvg)
        IO.File.WriteAllText(traced, PotraceSvg)
        Run(Sub() f.menLoad.PerformClick(), FileName(hand))
        Run(Sub() f.menLoad.PerformClick(), FileName(traced))
        Dim all = f.Canvas.GetAllShapes()
        Assert.Equal(4, all.Count)
        ' The viewBox's 200 units are 10 cm wide: half a mm each.
        AssertBounds(all(0), 5, 10, 15, 20)
        AssertBounds(all(1), 55, 12, 10, 6)
        AssertBounds(all(2), 50, 25, 10, 5)
        ' 72 pt is an inch: 30 by 20 pt at (10, 10) from the top.
        AssertBounds(all(3), 10 * 25.4F / 72, 10 * 25.4F / 72, 30 * 25.4F / 72, 20 * 25.4F / 72)
    End Sub

    <Fact>
    Public Sub Reader_RelativeSmoothAndArcCommands_TransformsAndUnits()
        Dim file As String = TempFile(".svg")
        IO.File.WriteAllText(file, "<svg xmlns=""http://www.w3.org/2000/svg"" width=""2in"" height=""1in"">" &
            "<path d=""M10 10 c0 10 10 10 10 0 s10 -10 10 0 q5 5 10 0 t10 0 a10 10 0 0 0 20 0 L10 10 20 10""/>" &
            "<g transform=""matrix(1 0 0 1 5 0)""><polygon points=""0,0 10,0 10,10"" transform=""rotate(90)""/></g>" &
            "<line x1=""1"" y1=""2"" x2=""3"" y2=""4""/><polyline points=""0 0 1 1 2 0""/></svg>")
        Dim r As New SvgReader(file)
        ' Without a viewBox a user unit is a pixel, 1/96 inch.
        Assert.Equal(192, r.Width, 2)
        Assert.Equal(25.4F / 96, r.MmPerUnit, 4)
        Dim p = r.Outlines(0)
        Assert.Equal("MCCCCCCLL", String.Concat(p.Select(Function(c) c.Pc)))
        Assert.Equal(New PointF(20, 10), p(1).P)
        Assert.Equal(New PointF(10, 20), p(1).b1)
        ' s mirrors the last control point (20,20) about (20,10).
        Assert.Equal(New PointF(20, 0), p(2).b1)
        Assert.Equal(New PointF(30, 10), p(2).P)
        ' t mirrors q's control (35,15) about (40,10), and the cubic holds it two thirds in.
        Assert.Equal(New PointF(50, 10), p(4).P)
        Assert.Equal(43.333, p(4).b1.X, 3)
        Assert.Equal(6.667, p(4).b1.Y, 3)
        ' The arc from (50,10) to (70,10) turns through (60,20).
        Assert.Equal(New PointF(70, 10), p(6).P)
        Assert.Equal(20, p(5).P.Y, 3)
        Assert.Equal(New PointF(20, 10), p(8).P)
        ' The polygon is turned, then moved by its group.
        Dim g = r.Outlines(1)
        Assert.Equal("MLLZ", String.Concat(g.Select(Function(c) c.Pc)))
        Assert.Equal(5, g(1).P.X, 3)
        Assert.Equal(10, g(1).P.Y, 3)
        Assert.Equal(-5, g(2).P.X, 3)
        Assert.Equal(4, r.Outlines.Count)
    End Sub

    <Fact>
    Public Sub ImportRaster_TracesUpdatesAndImports_CancelAddsNothing()
        WithTracer(AddressOf ImportRaster)
    End Sub

    Private Sub ImportRaster()
        Dim f = OpenMain()
        Dim png As String = TempFile(".png")
        Using bmp As New Bitmap(100, 60)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.FillRectangle(Brushes.Black, 20, 10, 40, 30)
            End Using
            bmp.Save(png, Imaging.ImageFormat.Png)
        End Using
        Run(Sub() f.menLoad.PerformClick(), FileName(png), Click("cmdCancel"))
        Assert.Equal(0, Shapes(f).Count)

        Dim traced As String = ""
        Run(Sub() f.menLoad.PerformClick(), FileName(png),
            Click("cmdUpdate", Sub(d) CType(d.Controls.Find("cmBTraceType", True)(0), ComboBox).SelectedIndex = 1),
            Click("cmdImport", Sub(d) traced = CType(d, frmRasterImport).SVGStr))
        Assert.Contains("<path", traced)
        Assert.Equal(1, Shapes(f).Count)
        ' The tracer counts a pixel as a point.
        AssertBounds(Shapes(f)(0), 20 * 25.4F / 72, 10 * 25.4F / 72, 40 * 25.4F / 72, 30 * 25.4F / 72, 0.4F)
    End Sub

    <Fact>
    Public Sub Trace_FractionsTakeADot_InAnyCulture()
        WithTracer(Sub()
                       ' A tracer that writes back the options it is given
                       IO.File.WriteAllText(Path.Combine(Application.StartupPath, "tracer.exe"), "#!/bin/sh" & vbLf & "echo ""$@""" & vbLf)
                       Dim culture = Threading.Thread.CurrentThread.CurrentCulture
                       Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                       Try
                           Using bmp As New Bitmap(10, 10)
                               Assert.Contains("-line-reversion 0.5 -line-threshold 2.5 ", New SVGTrace().BitmapToSvgString(bmp, False, 100, 2, 2, 0.5, 2.5, 3))
                           End Using
                       Finally
                           Threading.Thread.CurrentThread.CurrentCulture = culture
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Public Sub AddText_TracesTheTypedText_CancelAddsNothing()
        WithTracer(AddressOf AddText)
    End Sub

    Private Sub AddText()
        Dim f = OpenMain()
        Dim typeText As Action(Of Form) = Sub(d) d.Controls.Find("RTB", True)(0).Text = "IO"
        Run(Sub() CType(f.Controls.Find("RadText", True)(0), RadioButton).PerformClick(), Click("cmdCancel", typeText))
        Assert.Equal(0, Shapes(f).Count)

        Run(Sub() CType(f.Controls.Find("RadText", True)(0), RadioButton).PerformClick(), Click("cmdImportText", typeText))
        Assert.NotEqual(0, Shapes(f).Count)
        Assert.All(f.Canvas.GetAllShapes(), Sub(o) Assert.True(o.Selected AndAlso TypeOf o Is DrawPath))
    End Sub

    <Fact>
    Public Sub Import_UnreadableFile_EndsInImportFailed()
        Dim f = OpenMain()
        Dim bad As String = TempFile(".svg")
        IO.File.WriteAllText(bad, "this is not a drawing")
        Dim titles = Run(Sub() f.menLoad.PerformClick(), FileName(bad))
        Assert.Equal({"Import failed"}, titles)
        Assert.Equal(0, Shapes(f).Count)

        ' An image that cannot be read is reported by the trace dialog, which then adds nothing.
        Dim badImage As String = TempFile(".png")
        IO.File.WriteAllText(badImage, "this is not an image")
        titles = Run(Sub() f.menLoad.PerformClick(), FileName(badImage), Click("cmdCancel"))
        Assert.Equal({"Cannot Vectorize"}, titles)
        Assert.Equal(0, Shapes(f).Count)
    End Sub
End Class
