Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The jobs of the main window, driven through frmMain's own handlers and its Canvas, with mouse
''' and key events handed to the draw area as the window system would.
''' </summary>
Public Class CanvasTests
    Implements IDisposable

    ''' <summary>
    ''' Non-public members are included so the tests can reach frmMain's private handlers and
    ''' Control's protected On methods.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so every test starts with its own
    ''' window and an empty drawing. The assembly attribute keeps tests from running side by side,
    ''' because they share Application.OpenForms and the toolkit's keyboard table.
    ''' </summary>
    Private ReadOnly frm As frmMain

    ''' <summary>
    ''' Show raises the form's Load, and DoEvents lets queued window messages run, so the canvas is
    ''' set up before any handler is called.
    ''' </summary>
    Public Sub New()
        frm = New frmMain
        frm.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Ctrl is released first so a test that fails inside CtrlKey cannot leave it held for the next
    ''' test. The open-forms list is copied with ToList because closing a form removes it from
    ''' Application.OpenForms during the loop.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        HoldCtrl(False)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
        frm.Dispose()
    End Sub

#Region " Helpers "

    ''' <summary>
    ''' All simulated mouse and key input goes to this draw surface inside the canvas, not to the
    ''' canvas itself.
    ''' </summary>
    Private ReadOnly Property Area As DrawArea
        Get
            Return frm.Canvas.DrawArea1
        End Get
    End Property

    ''' <summary>
    ''' Index 0 is the newest and topmost shape. DrawRect, the duplicate test and the front/back
    ''' test all rely on this order.
    ''' </summary>
    Private ReadOnly Property Shapes As CyteBex.Draw.GraphicsList
        Get
            Return Area.GraphicsList
        End Get
    End Property

    ''' <summary>Calls one of frmMain's private handlers.</summary>
    Private Sub Handler(name As String, ParamArray args As Object())
        ' The handler is found by name at run time, so renaming a handler in frmMain breaks these
        ' tests only when they run.
        GetType(frmMain).GetMethod(name, Flags).Invoke(frm, args)
    End Sub

    Private Sub Raise(target As Control, eventName As String, args As EventArgs)
        ' Calling the protected On method runs the control's own overrides and its event
        ' subscribers, as real input would.
        GetType(Control).GetMethod("On" & eventName, Flags).Invoke(target, {args})
    End Sub

    ''' <summary>
    ''' Every simulated mouse event uses the left button and a wheel delta of zero.
    ''' </summary>
    Private Sub Mouse(eventName As String, x As Integer, y As Integer, Optional clicks As Integer = 1)
        Raise(Area, eventName, New MouseEventArgs(MouseButtons.Left, clicks, x, y, 0))
    End Sub

    ''' <summary>
    ''' The extra stop at the midpoint gives move-driven tools a point between press and release.
    ''' For example, Drag(300, 300, 340, 310) moves through (320, 305), which is why the pencil
    ''' shape ends with three path commands.
    ''' </summary>
    Private Sub Drag(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
        Mouse("MouseDown", x1, y1)
        Mouse("MouseMove", (x1 + x2) \ 2, (y1 + y2) \ 2)
        Mouse("MouseMove", x2, y2)
        Mouse("MouseUp", x2, y2)
    End Sub

    ''' <summary>
    ''' A press and release at one spot with no move in between. Passing clicks = 2 makes it a
    ''' double click, which the Path test uses to finish a path.
    ''' </summary>
    Private Sub Click(x As Integer, y As Integer, Optional clicks As Integer = 1)
        Mouse("MouseDown", x, y, clicks)
        Mouse("MouseUp", x, y, clicks)
    End Sub

    ''' <summary>Presses the tool button whose Tag names the tool.</summary>
    Private Sub PickTool(name As String)
        ' The button named RadText is never picked, even when its Tag matches. First throws if no
        ' button carries the tag.
        frm.pnlToolBar.Controls.OfType(Of RadioButton).First(Function(r) CStr(r.Tag) = name AndAlso r.Name <> "RadText").Checked = True
    End Sub

    ''' <summary>
    ''' Returns Shapes(0) because a newly drawn shape goes to the front of the list.
    ''' </summary>
    Private Function DrawRect(x As Integer, y As Integer, w As Integer, h As Integer) As DrawRectangle
        PickTool("Rectangle")
        Drag(x, y, x + w, y + h)
        Return CType(Shapes(0), DrawRectangle)
    End Function

    ''' <summary>
    ''' Both KeyDown and KeyUp are sent, so handlers on either event see the key.
    ''' </summary>
    Private Sub Key(k As Keys)
        Raise(Area, "KeyDown", New KeyEventArgs(k))
        Raise(Area, "KeyUp", New KeyEventArgs(k))
    End Sub

    ''' <summary>Sets Mono's record of the Ctrl key, which Control.ModifierKeys reads.</summary>
    Private Shared Sub HoldCtrl(down As Boolean)
        ' Control.ModifierKeys reads the X11 driver's static keyboard object, so the Ctrl state is
        ' written into that object's key state table.
        Dim x11 As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUIX11")
        Dim kb As Object = x11.GetField("Keyboard", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        ' With no keyboard object created yet, there is no table to change.
        If kb Is Nothing Then Exit Sub
        Dim table = CType(kb.GetType().GetField("key_state_table", Flags).GetValue(kb), Byte())
        ' In this table the high bit marks a key as down, and zero marks it as up.
        table(&H11) = If(down, CByte(&H80), CByte(0))
    End Sub

    ''' <summary>
    ''' Ctrl is dropped straight after the key, so later plain keys are seen as unmodified.
    ''' </summary>
    Private Sub CtrlKey(k As Keys)
        HoldCtrl(True)
        Key(k)
        HoldCtrl(False)
    End Sub

    ''' <summary>
    ''' The form applies a typed value only on Enter. X and Y share one handler, and width and
    ''' height share another.
    ''' </summary>
    Private Sub EnterValue(box As NumericUpDown, value As Decimal)
        box.Value = value
        Handler(If(box Is frm.numX OrElse box Is frm.numY, "numXY_KeyDown", "numWidthHeight_KeyDown"), box, New KeyEventArgs(Keys.Enter))
    End Sub

    Private Function ListNames() As String()
        Return frm.lstShapes.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    ''' <summary>
    ''' The active tool returns to the pointer once a drawing tool finishes its shape.
    ''' </summary>
    Private Function ActiveToolIsPointer() As Boolean
        Return TypeOf Area.ActiveTool Is ToolPointer
    End Function

#End Region

#Region " Issue 6: start, canvas and drawing tools "

    ''' <summary>
    ''' At 100% zoom, one pixel stands for one millimetre, so the 500x400 stock gives a 500x400 work
    ''' area.
    ''' </summary>
    <Fact>
    Public Sub Start_ShowsCanvasSizedToStockWithGrid()
        Assert.Equal(New Size(500, 400), frm.Canvas.GetWorkAreaSize())
        Assert.Equal("Stock (500x400mm)", frm.menStock.Text)
        Assert.True(Area.GridEnabled)
        Assert.Equal(10.0F, Area.GridX)
        Assert.True(ActiveToolIsPointer())
    End Sub

    <Fact>
    Public Sub DrawingTools_AddEachShapeAndGoBackToPointer()
        Dim r As DrawRectangle = DrawRect(10, 20, 100, 50)
        Assert.Equal(New RectangleF(10, 20, 100, 50), r.Rect)
        Assert.True(ActiveToolIsPointer())

        PickTool("Ellipse")
        ' Dragging up and left is normalised. The drag from (200,200) to (150,120) gives a
        ' top-left corner of (150,120) and a size of 50x80.
        Drag(200, 200, 150, 120)
        Assert.Equal(New RectangleF(150, 120, 50, 80), CType(Shapes(0), DrawEllipse).Rect)

        PickTool("Line")
        Drag(5, 5, 60, 40)
        Dim ln = CType(Shapes(0), DrawLine)
        Assert.Equal(New PointF(60, 40), ln._endPoint)

        PickTool("Pencil")
        Drag(300, 300, 340, 310)
        Assert.IsType(Of DrawPolygon)(Shapes(0))
        Assert.Equal(3, Shapes(0).PathCommands.Count)

        PickTool("Path")
        ' Three single clicks give a move followed by two lines. The double click on the last
        ' point ends the path without adding a fourth point, which gives "MLL".
        Click(100, 300)
        Click(150, 300)
        Click(150, 350)
        Click(150, 350, 2)
        Dim path = Shapes(0)
        Assert.IsType(Of DrawPath)(path)
        Assert.Equal("MLL", String.Concat(path.PathCommands.Select(Function(c) c.Pc)))
        Assert.Equal(New PointF(150, 350), path.PathCommands(2).P)
        Assert.True(ActiveToolIsPointer())
        Assert.Equal(5, frm.lstShapes.Items.Count)
    End Sub

    <Fact>
    Public Sub Pointer_SelectsMovesResizesAndDeselects()
        Dim r As DrawRectangle = DrawRect(10, 20, 100, 50)
        ' A click on empty stock clears the selection and hides the properties panel.
        Click(450, 350)
        Assert.False(frm.pnlHoldProperties.Visible)
        Assert.Null(frm.SelectedObject)

        Click(50, 40)
        Assert.True(frm.pnlHoldProperties.Visible)
        Assert.Same(r, frm.SelectedObject)
        ' Bottom-left anchor: Y counts up from the bottom of the 400 mm stock.
        Assert.Equal(10D, frm.numX.Value)
        ' 330 is worked out as 400 - (20 + 50): the stock height minus the rectangle's bottom
        ' edge.
        Assert.Equal(330D, frm.numY.Value)
        Assert.Equal(100D, frm.numWidth.Value)
        Assert.Equal(Color.Crimson, frm.lstShapes.Items(0).ForeColor)

        ' A press inside the body moves the shape. The drag is (+30, +20), so (10,20) becomes
        ' (40,40) and the size is unchanged.
        Drag(50, 40, 80, 60)
        Assert.Equal(New RectangleF(40, 40, 100, 50), r.Rect)

        ' The point (140,90) is the bottom-right corner (40+100, 40+50), so this drag resizes by
        ' (+20, +10) to 120x60.
        Drag(140, 90, 160, 100)
        Assert.Equal(New RectangleF(40, 40, 120, 60), r.Rect)
        Assert.Equal(120D, frm.numWidth.Value)
    End Sub

    <Fact>
    Public Sub Panel_MovesResizesRenamesAndListSelects()
        Dim first As DrawRectangle = DrawRect(10, 20, 100, 50)
        Dim r As DrawRectangle = DrawRect(200, 200, 40, 40)
        EnterValue(frm.numX, 50)
        EnterValue(frm.numY, 100)
        ' Entering Y = 100 measures from the bottom, so the top becomes 400 - 100 - 40 = 260.
        Assert.Equal(New RectangleF(50, 260, 40, 40), r.Rect)
        EnterValue(frm.numWidth, 60)
        Assert.Equal(New RectangleF(50, 260, 60, 40), r.Rect)

        frm.txtShapeName.Text = "Plate"
        Handler("txtShapeName_KeyDown", frm.txtShapeName, New KeyEventArgs(Keys.Enter))
        Assert.Equal("Plate", r.Name)
        ' Index 1 is r, because the list shows the oldest shape first.
        Assert.Equal("Plate", ListNames()(1))
        frm.UpDateShapeName("Base")
        Assert.Equal("Base", r.Name)

        ' A text block shows its own place and size, not those of the shape selected before it.
        Shapes.Add(New DrawText With {.Rect = New RectangleF(5, 10, 30, 20)})
        ' The text block just added is at index 0, so this selects it.
        frm.Canvas.SelectShape(0)
        Assert.Equal(30D, frm.numWidth.Value)
        Assert.Equal(5D, frm.numX.Value)

        ' The list shows the oldest first; picking it selects that shape on the canvas.
        frm.TCMain.SelectedTab = frm.TabPage2
        frm.lstShapes.Items(0).Selected = True
        Handler("lstShapes_Click", frm.lstShapes, EventArgs.Empty)
        Assert.True(first.Selected)
        Assert.False(r.Selected)
        Assert.Same(first, frm.SelectedObject)
    End Sub

    <Fact>
    Public Sub Zoom_MenuAndCtrlWheelScaleTheCanvas()
        ' One zoom-in step from 100% doubles the work area to 1000x800.
        Handler("menZoomIn_Click", Nothing, EventArgs.Empty)
        Assert.Equal("Zoom: 200%", frm.lblZoom.Text)
        Assert.Equal(New Size(1000, 800), frm.Canvas.GetWorkAreaSize())

        HoldCtrl(True)
        ' The wheel event goes to the canvas rather than the draw area. With Ctrl held, one notch
        ' back lowers the zoom from 200% to 190%.
        Raise(frm.Canvas, "MouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, -120))
        HoldCtrl(False)
        Assert.Equal("Zoom: 190%", frm.lblZoom.Text)

        Handler("menZoomOut_Click", Nothing, EventArgs.Empty)
        Handler("menZoomOut_Click", Nothing, EventArgs.Empty)
        ' Two zoom-out steps from 190% end at 10%.
        Assert.Equal("Zoom: 10%", frm.lblZoom.Text)
    End Sub

    <Fact>
    Public Sub GridStockAndMousePosition()
        Handler("menEnableGrid_Click", Nothing, EventArgs.Empty)
        Assert.False(Area.GridEnabled)
        ' The second toggle turns the grid back on.
        Handler("menEnableGrid_Click", Nothing, EventArgs.Empty)
        ' The typed grid size reaches the canvas the same way from every handler.
        frm.txtGridSize.Text = "25"
        Handler("txtGridSize_KeyDown", frm.txtGridSize, New KeyEventArgs(Keys.Enter))
        Assert.Equal(25.0F, Area.GridX)
        Handler("txtGridSize_LostFocus", frm.txtGridSize, EventArgs.Empty)
        Assert.Equal(25.0F, Area.GridY)

        frm.menJobWidth.Text = "300"
        frm.menJobHeight.Text = "abc"
        ' The valid width of 300 is applied, while the height text "abc" leaves the height at 400.
        Handler("menJobWidth_KeyDown", frm.menJobWidth, New KeyEventArgs(Keys.Enter))
        Assert.Equal(New Size(300, 400), frm.Canvas.StockSize)
        Assert.Equal("Stock (300x400mm)", frm.menStock.Text)

        Mouse("MouseMove", 30, 100)
        ' Y is reported from the bottom edge: 400 - 100 = 300 mm.
        Assert.Equal("X: 30.00mm Y: 300.00mm", frm.lblMousePos.Text)
        Raise(Area, "MouseLeave", EventArgs.Empty)
        Assert.Equal("-", frm.lblMousePos.Text)
    End Sub

    <Fact>
    Public Sub NumericFields_FilterKeysAndNormalise()
        frm.txtFeedRate.Text = "12.34"
        Dim typed = Function(c As Char)
                        Dim e As New KeyPressEventArgs(c)
                        Handler("Textboxes_KeyPress", frm.txtFeedRate, e)
                        Return e.Handled
                    End Function
        ' Handled = True means the key is refused. With "12.34" in the box, digits, a second point
        ' and letters are all refused, but backspace (character 8) still gets through.
        Assert.True(typed("5"c))
        Assert.True(typed("."c))
        Assert.True(typed("a"c))
        Assert.False(typed(ChrW(8)))
        frm.txtFeedRate.Text = "12"
        ' With "12" in the box, the same digit is accepted.
        Assert.False(typed("5"c))

        frm.txtLaserPasses.Text = "0"
        ' A pass count of 0 is raised to 1, and the Z-moves choice is disabled.
        Handler("txtLaserPasses_LostFocus", frm.txtLaserPasses, EventArgs.Empty)
        Assert.Equal("1", frm.txtLaserPasses.Text)
        Assert.False(frm.cmbZMoves.Enabled)
        frm.txtSafeZ.Text = "x"
        ' Text that is not a number falls back to 1.
        Handler("txtSafeZ_LostFocus", frm.txtSafeZ, EventArgs.Empty)
        Assert.Equal("1", frm.txtSafeZ.Text)
    End Sub

    <Fact>
    Public Sub ChooseFont_KeepsTheFontChosen()
        ' The callback presses the dialog's OK button when it finds one and reports whether it
        ' did.
        Run(Sub() Handler("cmdChooseFont_Click", frm.cmdChooseFont, EventArgs.Empty),
            Function(d)
                Dim ok = d.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = "OK")
                If ok IsNot Nothing Then ok.PerformClick()
                Return ok IsNot Nothing
            End Function)
        Assert.NotNull(frm.SelectedTextFont)
        Assert.StartsWith(frm.SelectedTextFont.Name, frm.lblTextFont.Text)
    End Sub

    <Fact>
    Public Sub Help_OpensItsWindow()
        Handler("menHelp_Click", Nothing, EventArgs.Empty)
        ' Single also checks that exactly one help window is open.
        Dim help = Application.OpenForms.OfType(Of frmHelp).Single()
        Assert.True(help.Visible)
        Assert.Contains("Ctrl+Z", help.txtHelp.Text)
    End Sub

#End Region

#Region " Rules the tools rest on "

    <Fact>
    Public Sub HitTest_FindsTopShapeHandlesAndOutlines()
        Dim r As New DrawRectangle(10, 10, 100, 50)
        ' HitTest returns 0 for a point on the body and -1 for a miss.
        Assert.Equal(0, r.HitTest(New PointF(50, 30), 1))
        Assert.Equal(-1, r.HitTest(New PointF(150, 30), 1))
        r.Selected = True
        ' Once the shape is selected, its handles count. (111,61) is within 2 of the bottom-right
        ' corner (110,60), which is handle 5.
        Assert.Equal(5, r.HitTest(New PointF(111, 61), 2))

        Dim el As New DrawEllipse(0, 0, 100, 100)
        ' (3,3) lies inside the ellipse's bounding box but outside the ellipse, so it misses.
        Assert.Equal(-1, el.HitTest(New PointF(3, 3), 1))
        Dim ln As New DrawLine(0, 0, 100, 0)
        ' A line is hit only within the tolerance: 2 away hits, and 10 away misses.
        Assert.Equal(0, ln.HitTest(New PointF(50, 2), 3))
        Assert.Equal(-1, ln.HitTest(New PointF(50, 10), 3))
        Dim open As New DrawPolygon(0, 0)
        open.AddPoint(New PointF(100, 0))
        open.AddPoint(New PointF(100, 100))
        ' (80,20) lies inside the area the three points enclose but 20 away from both drawn
        ' segments. An open polygon is hit only near its outline.
        Assert.Equal(-1, open.HitTest(New PointF(80, 20), 2))

        Dim under = DrawRect(10, 10, 100, 100)
        Dim over = DrawRect(50, 50, 100, 100)
        ' (70,70) lies in both rectangles, and the one drawn later is found first.
        Assert.Same(over, Shapes.ObjectAt(New PointF(70, 70), 1))
        Assert.Same(under, Shapes.ObjectAt(New PointF(20, 20), 1))
    End Sub

    <Fact>
    Public Sub HandleResize_AndNormalise()
        Dim r As New DrawRectangle(10, 10, 100, 50)
        ' Handle 1 moves the top-left corner while the right edge (110) and bottom edge (60) stay
        ' put, so width and height go negative: -40 each.
        r.MoveHandleTo(New PointF(150, 100), 1)
        Assert.Equal(New RectangleF(150, 100, -40, -40), r.Rect)
        r.Normalize()
        ' Normalize swaps the corners to give a positive size of 40x40 at (110,60).
        Assert.Equal(New RectangleF(110, 60, 40, 40), r.Rect)
        r.MoveHandleTo(New PointF(0, 0), 2)
        ' Handle 2 moves only the top edge. Y becomes 0 and the height reaches the bottom edge at
        ' 100, while X and width are kept.
        Assert.Equal(New RectangleF(110, 0, 40, 100), r.Rect)

        ' Dragging the rectangle tool up and left leaves a normalised rectangle.
        Assert.Equal(New RectangleF(20, 30, 80, 40), DrawRect(100, 70, -80, -40).Rect)
    End Sub

    <Fact>
    Public Sub CoordinatesUnderZoom_StayInMM()
        Handler("menZoomIn_Click", Nothing, EventArgs.Empty)
        Dim r As DrawRectangle = DrawRect(40, 60, 200, 100)
        ' At 200%, the pixel values are halved into millimetres: (40,60) becomes (20,30), and
        ' 200x100 becomes 100x50.
        Assert.Equal(New RectangleF(20, 30, 100, 50), r.Rect)
        ' 320 is worked out as 400 - (30 + 50).
        Assert.Equal(320D, frm.numY.Value)
        EnterValue(frm.numWidth, 80)
        Assert.Equal(New RectangleF(20, 30, 80, 50), r.Rect)
        EnterValue(frm.numX, 60)
        Assert.Equal(New RectangleF(60, 30, 80, 50), r.Rect)
        Mouse("MouseMove", 100, 100)
        ' Pixel (100,100) at 200% is (50,50) mm, and 400 - 50 gives the 350 shown for Y.
        Assert.Equal("X: 50.00mm Y: 350.00mm", frm.lblMousePos.Text)
    End Sub

#End Region

#Region " Issue 7: delete, duplicate, order, undo/redo, select all and keys "

    <Fact>
    Public Sub Delete_ButtonsAndDeleteKey()
        DrawRect(10, 10, 50, 50)
        DrawRect(100, 100, 50, 50)
        ' Deletes the shape left selected by the last draw.
        Raise(frm.cmdDelete, "Click", EventArgs.Empty)
        Assert.Equal(1, Shapes.Count)
        Assert.False(frm.pnlHoldProperties.Visible)
        Assert.Single(ListNames())

        Click(20, 20)
        ' The Delete key removes the shape picked by the click at (20,20).
        Key(Keys.Delete)
        Assert.Equal(0, Shapes.Count)
        Assert.Empty(ListNames())
    End Sub

    <Fact>
    Public Sub Duplicate_ButtonsAndCtrlX()
        Dim r As DrawRectangle = DrawRect(10, 10, 50, 50)
        ' The copy goes to the front, takes the selection, and keeps the original's size.
        Raise(frm.cmdDuplicate2, "Click", EventArgs.Empty)
        Assert.Equal(2, Shapes.Count)
        Dim copy = CType(Shapes(0), DrawRectangle)
        Assert.NotSame(r, copy)
        Assert.True(copy.Selected)
        Assert.False(r.Selected)
        Assert.Equal(New SizeF(50, 50), copy.Rect.Size)
        Assert.Same(copy, frm.SelectedObject)
        Assert.Equal(2, ListNames().Length)

        ' Ctrl+X duplicates the selection here, so the count grows to three.
        CtrlKey(Keys.X)
        Assert.Equal(3, Shapes.Count)
        Assert.Equal(3, ListNames().Length)
    End Sub

    <Fact>
    Public Sub Order_FrontAndBack()
        Dim a As DrawRectangle = DrawRect(10, 10, 50, 50)
        Dim b As DrawRectangle = DrawRect(100, 100, 50, 50)
        Click(20, 20)
        Raise(frm.cmdToFront2, "Click", EventArgs.Empty)
        ' The front of the drawing is Shapes(0), which is the last name in the oldest-first list.
        Assert.Same(a, Shapes(0))
        Assert.Equal(a.Name, ListNames().Last())
        Raise(frm.cmdToBack2, "Click", EventArgs.Empty)
        Assert.Same(b, Shapes(0))
        Assert.Equal(a.Name, ListNames().First())
    End Sub

    <Fact>
    Public Sub UndoRedo_StepThroughEdits()
        DrawRect(10, 10, 50, 50)
        ' The press at (20,20) is inside the rectangle, so this drag moves it by +20 in X, from 10
        ' to 30.
        Drag(20, 20, 40, 20)
        Assert.Equal(30.0F, CType(Shapes(0), DrawRectangle).Rect.X)
        Raise(frm.cmdDelete, "Click", EventArgs.Empty)
        Assert.Equal(0, Shapes.Count)

        ' Each undo reverses one edit: first the delete (shape back at 30 and selected), then the
        ' move, then the draw.
        CtrlKey(Keys.Z)
        Assert.Equal(1, Shapes.Count)
        Assert.True(frm.pnlHoldProperties.Visible)
        Assert.Equal(30D, frm.numX.Value)
        CtrlKey(Keys.Z)
        Assert.Equal(10D, frm.numX.Value)
        CtrlKey(Keys.Z)
        Assert.Equal(0, Shapes.Count)
        Assert.False(frm.pnlHoldProperties.Visible)

        CtrlKey(Keys.Y)
        ' Two redos replay the draw and the move.
        CtrlKey(Keys.Y)
        Assert.Equal(30.0F, CType(Shapes(0), DrawRectangle).Rect.X)
        Assert.Equal(30D, frm.numX.Value)
    End Sub

    <Fact>
    Public Sub Keys_SelectAllNoneNudgeAndCtrlOnly()
        DrawRect(10, 10, 50, 50)
        DrawRect(100, 100, 50, 50)
        CtrlKey(Keys.A)
        Assert.Equal(2, Shapes.Selection.Count)
        CtrlKey(Keys.D)
        Assert.Empty(Shapes.Selection)
        Assert.False(frm.pnlHoldProperties.Visible)

        Click(120, 120)
        ' Ctrl+arrow nudges the selection by one unit. Up lowers Y on screen, so (100,100) becomes
        ' (101,99).
        CtrlKey(Keys.Right)
        CtrlKey(Keys.Up)
        Assert.Equal(New PointF(101, 99), CType(Shapes(0), DrawRectangle).Rect.Location)
        ' Without Ctrl an arrow does nothing.
        Key(Keys.Right)
        Assert.Equal(101D, frm.numX.Value)
    End Sub

    <Fact>
    Public Sub UndoRules_AfterRedoNothingToUndoAndEmptyPaste()
        ' Undo and redo with no history change nothing.
        frm.Canvas.Undo()
        frm.Canvas.Redo()
        Assert.Equal(0, Shapes.Count)

        DrawRect(10, 10, 50, 50)
        frm.Canvas.Undo()
        frm.Canvas.Redo()
        frm.Canvas.Undo()
        Assert.Equal(0, Shapes.Count)
        frm.Canvas.Redo()
        Assert.Equal(1, Shapes.Count)

        ' A new edit after an undo drops the redo step.
        frm.Canvas.Undo()
        DrawRect(200, 200, 20, 20)
        frm.Canvas.Redo()
        Assert.Equal(1, Shapes.Count)

        ' Paste with nothing copied adds no shape.
        frm.Canvas.Paste()
        Assert.Equal(1, Shapes.Count)
        CtrlKey(Keys.D)
        ' Duplicate with nothing selected adds no shape.
        Raise(frm.cmdDuplicate, "Click", EventArgs.Empty)
        Assert.Equal(1, Shapes.Count)
    End Sub

#End Region

End Class
