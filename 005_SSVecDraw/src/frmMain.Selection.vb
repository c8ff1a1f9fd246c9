' Form logic for editing the selected shape and browsing all shapes. The position and size boxes
' show a shape's rectangle, kept in unzoomed units, as coordinates of a chosen anchor (a corner or
' the centre), with Y measured upward from the bottom of the work area. CalcLocationToControls
' fills the boxes, and SetLocationandSizeForRect, reached through UpDateShape, turns edits back
' into zoomed pixels for the canvas and then into the shape's Rect. These share the form fields
' SelectedObject, SelectedShapeRect, OriginalShapeRect and SelectedShapeType, plus the X and Y
' boxes' Tag values, which the formulas treat as the rectangle's top-left location. Other handlers
' cover keyboard shortcuts, a numeric setting, rotation snapping helpers and the shape list.
Imports Draw                     'To easily use the drawing classes.
Imports C3DSVG
Imports System.IO
Imports System.Math
Imports System.Drawing.Drawing2D


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public Delegate Sub ToolSelectionChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub OnPropertyChanged(ByVal sender As Object, ByVal e As PropertyValueChangedEventArgs)
    Public Delegate Sub JobExportedEventHandler(ByVal Filename As String)

    ''' <summary>
    ''' Converts the stored top-left position into the anchor's coordinates: right anchors add the
    ''' width, the centre adds half of it, and Y is flipped against the work-area height divided by
    ''' the zoom. E.g. a work area 400 px high at zoom 2 spans 200; with Tag Y 50 and height 30,
    ''' bottom-left Y = 200 - (50 + 30) = 120 and top-left Y = 150. When IsRect is False the panels
    ''' are only hidden and the boxes keep their values.
    ''' </summary>
    Private Sub CalcLocationToControls(ByVal IsRect As Boolean)

        pnlLocationSelect.Visible = IsRect
        pnlSize.Visible = IsRect

        If IsRect = True Then
            If RadBottomLeft.Checked = True Then
                numX.Value = CDbl(numX.Tag)
                numY.Value = (Canvas.GetWorkAreaSize.Height / CurrentZoom) - (CDbl(numY.Tag) + (SelectedShapeRect.Height))
            ElseIf RadBottomRight.Checked = True Then
                numX.Value = CDbl(numX.Tag) + (SelectedShapeRect.Width)
                numY.Value = (Canvas.GetWorkAreaSize.Height / CurrentZoom) - (CDbl(numY.Tag) + (SelectedShapeRect.Height))
            ElseIf RadTopLeft.Checked = True Then
                numX.Value = CDbl(numX.Tag)
                numY.Value = (Canvas.GetWorkAreaSize.Height / CurrentZoom) - CDbl(numY.Tag)
            ElseIf RadTopRight.Checked = True Then
                numX.Value = CDbl(numX.Tag) + (SelectedShapeRect.Width)
                numY.Value = (Canvas.GetWorkAreaSize.Height / CurrentZoom) - CDbl(numY.Tag)
            ElseIf RadCentre.Checked = True Then
                numX.Value = CDbl(numX.Tag) + ((SelectedShapeRect.Width) / 2)
                numY.Value = (Canvas.GetWorkAreaSize.Height / CurrentZoom) - (CDbl(numY.Tag) + (SelectedShapeRect.Height) / 2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inverse of CalcLocationToControls. Width and height come from the boxes scaled to pixels. A
    ''' size edit (IsPosition False) hands the old and new bottom-right corners to ShapeRectResized,
    ''' while a position edit rebuilds the top-left corner from the anchor and moves the shape by
    ''' its offset from the Tag position. Afterwards the rectangle is stored on the shape and copied
    ''' into OriginalShapeRect.
    ''' </summary>
    Private Sub SetLocationandSizeForRect(ByVal IsPosition As Boolean)
        SelectedShapeRect.Width = Convert.ToDouble(numWidth.Value) * CurrentZoom
        SelectedShapeRect.Height = Convert.ToDouble(numHeight.Value) * CurrentZoom
        If IsPosition = False Then
            Dim oRectX As Integer = OriginalShapeRect.X * CurrentZoom
            Dim oRectY As Integer = OriginalShapeRect.Y * CurrentZoom
            Dim NRectX As Integer = SelectedShapeRect.X * CurrentZoom
            Dim NRectY As Integer = SelectedShapeRect.Y * CurrentZoom
            Dim oRectW As Integer = OriginalShapeRect.Width * CurrentZoom
            Dim oRectH As Integer = OriginalShapeRect.Height * CurrentZoom
            Dim nRectW As Integer = SelectedShapeRect.Width
            Dim nRectH As Integer = SelectedShapeRect.Height


            ' Only an actual size change reaches the canvas; a focus loss with unchanged values
            ' resizes nothing.
            If OriginalShapeRect.Size <> SelectedShapeRect.Size Then
                ' Passes the old and new bottom-right corners, both in pixels at the zoom (the new
                ' size above is already scaled).
                Canvas.ShapeRectResized(SelectedObject, New Point(oRectW + oRectX, oRectH + oRectY), New Point(nRectW + NRectX, nRectH + NRectY), 5I)
            End If
        Else
            If RadBottomLeft.Checked = True Then
                SelectedShapeRect.X = numX.Value * CurrentZoom
                ' Bottom-left, continuing the earlier example: work area 400 px, zoom 2, height 30
                ' becomes 60 px, and Y 120 gives 400 - (60 + 240) = 100 px, which is 50 after the
                ' division by the zoom below, the Tag value it started from.
                SelectedShapeRect.Y = Canvas.GetWorkAreaSize.Height - (SelectedShapeRect.Height + numY.Value * CurrentZoom)
            ElseIf RadBottomRight.Checked = True Then
                SelectedShapeRect.X = numX.Value * CurrentZoom - (SelectedShapeRect.Width)
                SelectedShapeRect.Y = Canvas.GetWorkAreaSize.Height - (SelectedShapeRect.Height + numY.Value * CurrentZoom)
            ElseIf RadTopLeft.Checked = True Then
                SelectedShapeRect.X = numX.Value * CurrentZoom
                SelectedShapeRect.Y = Canvas.GetWorkAreaSize.Height - numY.Value * CurrentZoom
            ElseIf RadTopRight.Checked = True Then
                SelectedShapeRect.X = numX.Value * CurrentZoom - (SelectedShapeRect.Width)
                SelectedShapeRect.Y = Canvas.GetWorkAreaSize.Height - numY.Value * CurrentZoom
            ElseIf RadCentre.Checked = True Then
                SelectedShapeRect.X = numX.Value * CurrentZoom - ((SelectedShapeRect.Width) / 2)
                SelectedShapeRect.Y = Canvas.GetWorkAreaSize.Height - ((SelectedShapeRect.Height / 2) + numY.Value * CurrentZoom)
            End If

            ' ShapeRectMove takes a list of objects, so the single selection is wrapped in one.
            Dim SelectedObjects As New ArrayList
            SelectedObjects.Add(SelectedObject)

            If OriginalShapeRect.Location <> SelectedShapeRect.Location Then
                ' The move offset is the new pixel location minus the Tag location scaled to
                ' pixels; e.g. bottom-left X 50 at zoom 2 with Tag X 40 moves by 100 - 80 = 20 px.
                Canvas.ShapeRectMove(SelectedObjects, New Point(SelectedShapeRect.X - (numX.Tag * CurrentZoom), SelectedShapeRect.Y - (numY.Tag * CurrentZoom)))
            End If
        End If

        ' The size, and on a move the location, are pixels at the zoom above; the shape keeps mm.
        SelectedShapeRect.Size = New SizeF(SelectedShapeRect.Width / CurrentZoom, SelectedShapeRect.Height / CurrentZoom)
        If IsPosition Then SelectedShapeRect.Location = New PointF(SelectedShapeRect.X / CurrentZoom, SelectedShapeRect.Y / CurrentZoom)
        ' Only the listed type names get the rectangle written back; any other type keeps its own
        ' geometry.
        Select Case SelectedShapeType
            Case "Draw.DrawRectangle"
                CType(SelectedObject, Draw.DrawRectangle).Rect = SelectedShapeRect
            Case "Draw.DrawEllipse"
                CType(SelectedObject, Draw.DrawEllipse).Rect = SelectedShapeRect
            Case "Draw.Text"
                CType(SelectedObject, Draw.DrawEllipse).Rect = SelectedShapeRect
        End Select
        ' Becomes the baseline that the next call compares size and location against.
        OriginalShapeRect = New RectangleF(SelectedShapeRect.Location, SelectedShapeRect.Size)

    End Sub

    ''' <summary>
    ''' Only rectangles and ellipses get position and size written back; the other listed types and
    ''' an empty type (nothing selected) fall through, yet the canvas is redrawn in every case.
    ''' </summary>
    Private Sub UpDateShape(IsPosition As Boolean)
        Select Case SelectedShapeType
            Case "Draw.DrawRectangle"
                SetLocationandSizeForRect(IsPosition)
            Case "Draw.DrawEllipse"
                SetLocationandSizeForRect(IsPosition)
            Case "Draw.DrawLine"
            Case "Draw.DrawPolygon"
            Case "Draw.DrawPath"
            Case "Draw.DrawText"
        End Select
        Canvas.RefreshDrawArea()
    End Sub

    ''' <summary>
    ''' Once a drawing tool reports it is done, both the canvas and the tool radio return to the
    ''' pointer, so the next click selects instead of drawing.
    ''' </summary>
    Private Sub Canvas_ToolDone(sender As Object, e As EventArgs) Handles Canvas.ToolDone
        Canvas.SetTool("Pointer")
        RadPointer.Checked = True
    End Sub


    ''' <summary>
    ''' Switching the anchor only re-reads the boxes for the new anchor; the shape itself does not
    ''' move.
    ''' </summary>
    Private Sub RadsCheckChanged(sender As Object, e As MouseEventArgs) Handles RadCentre.MouseUp, RadBottomRight.MouseUp, RadBottomLeft.MouseUp, RadTopRight.MouseUp, RadTopLeft.MouseUp
        CalcLocationToControls(True)
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click, cmdDelete2.Click
        pnlHoldProperties.Visible = False
        Canvas.Delete()
        RefreshObjectBrowser()
    End Sub

    ''' <summary>
    ''' Clears the selection state; the empty SelectedShapeType makes UpDateShape and
    ''' UpDateShapeName match no case afterwards.
    ''' </summary>
    Private Sub Canvas_NoItemsSelected() Handles Canvas.NoItemsSelected
        pnlHoldProperties.Visible = False
        SelectedObject = Nothing
        SelectedShapeRect = Nothing
        SelectedText = Nothing
        SelectedShapeType = ""
        RefreshObjectBrowser()
    End Sub


    ''' <summary>
    ''' Non-numeric text resets to 1, and anything below 0.01 is raised to 0.01; e.g. "abc" gives 1
    ''' and 0 gives 0.01. The Double is then written back as text.
    ''' </summary>
    Private Sub txtSafeZPlasma_LostFocus(sender As Object, e As EventArgs) Handles txtSafeZPlasma.LostFocus
        Dim numRes As Double = 1.0
        If Not IsNumeric(txtSafeZPlasma.Text) Then
            numRes = 1.0
        Else
            numRes = CDbl(txtSafeZPlasma.Text)
        End If
        If numRes < 0.01 Then numRes = 0.01
        txtSafeZPlasma.Text = numRes
    End Sub


    ''' <summary>
    ''' Same check as on focus loss, run on Enter, which also closes the menu dropdown that holds
    ''' the box.
    ''' </summary>
    Private Sub txtSafeZPlasma_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSafeZPlasma.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim numRes As Double = 1.0
            If Not IsNumeric(txtSafeZPlasma.Text) Then
                numRes = 1.0
            Else
                numRes = CDbl(txtSafeZPlasma.Text)
            End If
            If numRes < 0.01 Then numRes = 0.01
            txtSafeZPlasma.Text = numRes
            menSafeZPlasma.HideDropDown()
        End If
    End Sub
    ''' <summary>
    ''' Shortcuts fire only when Ctrl is the sole modifier, since ModifierKeys must equal
    ''' Keys.Control exactly.
    ''' </summary>
    Private Sub Canvas_KeyPressDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Canvas.KeyPressDown
        If Control.ModifierKeys = Keys.Control Then
            Select Case e.KeyCode
                ' Arrow keys nudge the anchor coordinates by one unit and apply them as a move;
                ' Left and Down skip the step when the value is 1 or less, and Up raises Y because
                ' Y grows upward from the bottom.
                Case Keys.Left
                    If numX.Value > 1 Then numX.Value -= 1
                    UpDateShape(True)
                Case Keys.Right : numX.Value += 1 : UpDateShape(True)
                Case Keys.Up : numY.Value += 1 : UpDateShape(True)
                Case Keys.Down
                    If numY.Value > 1 Then numY.Value -= 1
                    UpDateShape(True)
                Case Keys.Z
                    Canvas.Undo()
                    Canvas.ReselectShape()

                Case Keys.Y
                    Canvas.Redo()
                    Canvas.ReselectShape()

                Case Keys.D
                    Canvas.UnSelectAll()
                Case Keys.A
                    Canvas.SelectAll()

                Case Keys.X
                    ' These shortcuts call the click handlers with Nothing for both arguments, so
                    ' those handlers must not rely on sender or e.
                    cmdDuplicate_Click(Nothing, Nothing)

                Case Keys.I
                    menLoad_Click(Nothing, Nothing)

                Case Keys.E
                    menExport_Click(Nothing, Nothing)

                Case Keys.S
                    menSaveFile_Click(Nothing, Nothing)
            End Select
        End If

        ' Delete works with or without modifiers and does the same as the delete buttons.
        If e.KeyCode = Keys.Delete Then
            pnlHoldProperties.Visible = False
            Canvas.Delete()
            RefreshObjectBrowser()
        End If
    End Sub
    Private Sub Canvas_KeyPressUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Canvas.KeyPressUp
        Select Case e.KeyCode
            Case Keys.Z
                Dim DisableMulti As Boolean = False
        End Select

    End Sub

    ''' <summary>
    ''' Selects the whole text on click, so typing replaces the value instead of inserting into it.
    ''' </summary>
    Private Sub Numselections_Click(sender As Object, e As EventArgs) Handles numHeight.Click, numWidth.Click, numY.Click, numX.Click
        Dim nup As NumericUpDown = sender
        nup.Select(0, nup.Text.Length)
    End Sub

    Private Sub cmdDuplicate_Click(sender As Object, e As EventArgs) Handles cmdDuplicate.Click, cmdDuplicate2.Click
        ' Duplicate is a copy followed by a paste; the list is rebuilt so the new shape appears in
        ' it.
        Canvas.Copy()
        Canvas.Paste()
        RefreshObjectBrowser()
    End Sub

    ''' <summary>
    ''' Position boxes apply as a move (IsPosition True) on focus loss or Enter, while the size
    ''' boxes below apply as a resize.
    ''' </summary>
    Private Sub numXY_LostFocus(sender As Object, e As EventArgs) Handles numY.LostFocus, numX.LostFocus
        UpDateShape(True)
        Dim nup As NumericUpDown = sender
        nup.Select(0, nup.Text.Length)
    End Sub

    Private Sub numXY_KeyDown(sender As Object, e As KeyEventArgs) Handles numY.KeyDown, numX.KeyDown
        If e.KeyCode = Keys.Enter Then
            UpDateShape(True)
            Dim nup As NumericUpDown = sender
            nup.Select(0, nup.Text.Length)
        End If
    End Sub

    Private Sub numWidthHeight_LostFocus(sender As Object, e As EventArgs) Handles numHeight.LostFocus, numWidth.LostFocus
        UpDateShape(False)
        Dim nup As NumericUpDown = sender
        nup.Select(0, nup.Text.Length)
    End Sub

    Private Sub numWidthHeight_KeyDown(sender As Object, e As KeyEventArgs) Handles numHeight.KeyDown, numWidth.KeyDown
        If e.KeyCode = Keys.Enter Then
            UpDateShape(False)
            Dim nup As NumericUpDown = sender
            nup.Select(0, nup.Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Rotates about the centre with the standard rotation matrix and rounds each coordinate to a
    ''' whole number with CInt; e.g. (10,0) about (0,0) by 90 degrees gives (0,10).
    ''' </summary>
    Private Function RotatePoint(ByVal pointToRotate As PointF, ByVal centerPoint As PointF, ByVal angleInDegrees As Double) As PointF
        Dim angleInRadians As Double = angleInDegrees * (PI / 180)
        Dim cosTheta As Double = Cos(angleInRadians)
        Dim sinTheta As Double = Sin(angleInRadians)
        Return New PointF With {
            .X = CInt(cosTheta * (pointToRotate.X - centerPoint.X) - sinTheta * (pointToRotate.Y - centerPoint.Y) + centerPoint.X),
            .Y = CInt(sinTheta * (pointToRotate.X - centerPoint.X) + cosTheta * (pointToRotate.Y - centerPoint.Y) + centerPoint.Y)
        }
    End Function


    ''' <summary>
    ''' Returns the angle from the second point to the first, both seen from the fixed point, in
    ''' radians and not normalized, so the result lies between -2π and 2π.
    ''' </summary>
    Private Function GetAngleBetweenTwoPointsWithFixedPoint(ByVal tPt1 As PointF, ByVal tPt2 As PointF, ByVal tPtFixed As PointF) As Single
        Dim dAngle1 As Single = ATan2(tPt1.Y - tPtFixed.Y, tPt1.X - tPtFixed.X)
        Dim dAngle2 As Single = ATan2(tPt2.Y - tPtFixed.Y, tPt2.X - tPtFixed.X)

        Return dAngle1 - dAngle2
    End Function

    ''' <summary>
    ''' Adds a change to a rotation, truncates with Int (which rounds toward negative infinity) and
    ''' wraps into 0..359, so 350 + 20 gives 10 and -30 gives 330. Without Alt held, the result then
    ''' snaps to the first multiple of 45 from 0 to 360 that lies within 6 degrees: 42 becomes 45
    ''' and 357 becomes 0. With Alt held it is returned unsnapped.
    ''' </summary>
    Private Function EditRotateAngle(ByVal snRotation As Single, ByVal dbAngle As Double) As Single
        Dim nFinalAngle As Single
        nFinalAngle = Int(snRotation + dbAngle)

        If nFinalAngle >= 360 Then
            nFinalAngle = nFinalAngle Mod 360
        End If
        If nFinalAngle < 0 Then
            nFinalAngle = 360 - (-nFinalAngle Mod 360)
        End If

        If Not My.Computer.Keyboard.AltKeyDown() Then
            ' bQuantized starts False because QuantizeRotation only ever sets it True; the loop
            ' ends on the first snap or after target 360.
            Dim bQuantized As Boolean = False
            Dim nTarget As Single = 0
            Do
                nFinalAngle = QuantizeRotation(nFinalAngle, nTarget, bQuantized)
                If bQuantized Then
                    Exit Do
                Else
                    nTarget += 45.0F
                End If
            Loop While (nTarget <= 360.0F)
        Else
            snRotation = nFinalAngle
        End If

        Return nFinalAngle
    End Function

    ''' <summary>
    ''' Tests whether the angle lies within 6 degrees of the target, with both window edges wrapped
    ''' into 0..360. A window that does not cross 0 (lower below upper) is one range; otherwise it
    ''' is split, e.g. target 0 gives 354..360 plus 0..6. On a hit it returns the target and sets
    ''' bQuantized; otherwise it returns the angle unchanged.
    ''' </summary>
    Private Function QuantizeRotation(ByVal snRotation As Single, ByVal snTarget As Single, ByRef bQuantized As Boolean) As Single
        Dim nFinalAngle As Single
        Dim nDegreePosition As Single = 6.0F
        Dim nLowerAngle = snTarget - nDegreePosition
        Dim nUpperAngle = snTarget + nDegreePosition

        If nLowerAngle >= 360 Then
            nLowerAngle = nLowerAngle Mod 360.0F
        End If
        If nLowerAngle < 0 Then
            nLowerAngle = 360 - (-nLowerAngle Mod 360)
        End If
        If nUpperAngle >= 360 Then
            nUpperAngle = nUpperAngle Mod 360.0F
        End If

        If nUpperAngle < 0 Then
            nUpperAngle = 360 - (-nUpperAngle Mod 360.0F)
        End If

        If (nLowerAngle < nUpperAngle) Then
            If snRotation >= nLowerAngle AndAlso snRotation <= nUpperAngle Then
                bQuantized = True
                nFinalAngle = snTarget
            Else
                nFinalAngle = snRotation
            End If
        Else
            If (snRotation >= nLowerAngle) AndAlso (snRotation <= 360) OrElse (snRotation >= 0 AndAlso snRotation <= nUpperAngle) Then
                bQuantized = True
                nFinalAngle = snTarget
            Else
                nFinalAngle = snRotation
            End If
        End If

        Return nFinalAngle
    End Function


    Private Sub cmdToBack_Click(sender As Object, e As EventArgs) Handles cmdToBack.Click, cmdToBack2.Click
        Canvas.SendShapeToBack()
    End Sub

    Private Sub cmdToFront_Click(sender As Object, e As EventArgs) Handles cmdToFront.Click, cmdToFront2.Click
        Canvas.BringShapeToFront()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch in the order GetAllShapes returns, keeping that array in
    ''' BrowserList so a list index maps straight to its object. The Tag holds the full type name,
    ''' which picks the icon, and types not listed keep icon 0. Selected shapes are drawn in
    ''' crimson.
    ''' </summary>
    Public Sub RefreshObjectBrowser()
        lstShapes.Items.Clear()
        BrowserList = Canvas.GetAllShapes()
        For Each prop As DrawObject In BrowserList
            Dim lvi As New ListViewItem
            lvi.Text = prop.Name.ToString()

            lvi.Tag = prop.GetType.ToString
            Dim picTag As Integer = 0
            Select Case lvi.Tag
                Case "Draw.DrawRectangle" : picTag = 0
                Case "Draw.DrawEllipse" : picTag = 1
                Case "Draw.DrawLine" : picTag = 2
                Case "Draw.DrawPolygon" : picTag = 3
                Case "Draw.DrawPath" : picTag = 4
                Case Else
            End Select
            If prop.Selected Then
                lvi.ForeColor = Color.Crimson
            End If
            lvi.ImageIndex = picTag

            lstShapes.Items.Add(lvi)

        Next
    End Sub

    Private Sub txtShapeName_TextChanged(sender As Object, e As EventArgs) Handles txtShapeName.TextChanged
    End Sub

    Private Sub txtShapeName_Click(sender As Object, e As EventArgs) Handles txtShapeName.Click
        txtShapeName.SelectAll()
    End Sub

    ''' <summary>
    ''' Focus loss commits the typed name; Enter commits it too and then reselects the shape.
    ''' </summary>
    Private Sub txtShapeName_LostFocus(sender As Object, e As EventArgs) Handles txtShapeName.LostFocus
        SelectedObject.Name = txtShapeName.Text
    End Sub

    Private Sub txtShapeName_KeyDown(sender As Object, e As KeyEventArgs) Handles txtShapeName.KeyDown
        If e.KeyCode = Keys.Enter Then
            SelectedObject.Name = txtShapeName.Text
            Canvas.ReselectShape()
        End If
    End Sub

    ''' <summary>
    ''' Every listed type sets the name the same way; when nothing is selected the type is empty, no
    ''' case matches and SelectedObject is not touched.
    ''' </summary>
    Public Sub UpDateShapeName(NewName As String)

        Select Case SelectedShapeType
            Case "Draw.DrawRectangle"
                SelectedObject.Name = NewName
            Case "Draw.DrawEllipse"
                SelectedObject.Name = NewName
            Case "Draw.DrawLine"
                SelectedObject.Name = NewName
            Case "Draw.DrawPolygon"
                SelectedObject.Name = NewName
            Case "Draw.DrawPath"
                SelectedObject.Name = NewName
            Case "Draw.DrawText"
                SelectedObject.Name = NewName
        End Select
    End Sub

    ''' <summary>
    ''' e.Label is Nothing when the edit is cancelled, so a name is only stored when a label was
    ''' entered; the selected index addresses BrowserList directly because the list was filled in
    ''' that order.
    ''' </summary>
    Private Sub lstShapes_AfterLabelEdit(sender As Object, e As LabelEditEventArgs) Handles lstShapes.AfterLabelEdit
        EditingListLabel = False
        If e.Label IsNot Nothing Then
            BrowserList(lstShapes.SelectedIndices(0)).Name = e.Label
        End If
        Canvas.ReselectShape()
    End Sub

    Private Sub lstShapes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstShapes.SelectedIndexChanged
    End Sub

    Private Sub lstShapes_MouseDown(sender As Object, e As MouseEventArgs) Handles lstShapes.MouseDown
        If e.Button = MouseButtons.Right Then
        End If
    End Sub
    Private Sub lstShapes_Click(sender As Object, e As EventArgs) Handles lstShapes.Click

        If lstShapes.SelectedItems.Count = 0 Then Exit Sub
        ' The list runs in the reverse of the canvas index order: with 5 items, clicking item 0
        ' selects canvas shape 4.
        Canvas.SelectShape(lstShapes.Items.Count - 1 - lstShapes.SelectedItems(0).Index)
        For Each itm As ListViewItem In lstShapes.Items
            itm.ForeColor = Color.Black
        Next
        ' Rebuilding clears the items, so the last line checks the selection again before
        ' colouring an item.
        RefreshObjectBrowser()
        If lstShapes.SelectedItems.Count > 0 Then lstShapes.SelectedItems(0).ForeColor = Color.Crimson

    End Sub

    Private Sub menHelp_Click(sender As Object, e As EventArgs) Handles menHelp.Click
        frmHelp.Show()
    End Sub

    Private Sub txtGridSize_Click(sender As Object, e As EventArgs) Handles txtGridSize.Click
        txtGridSize.SelectAll()
    End Sub


    ''' <summary>
    ''' The tool radio returns to the pointer before the dialog opens. The SVG text from the dialog
    ''' is written to a file in the startup folder and handed to Canvas.OpenFile by path, after
    ''' DoEvents lets pending window messages run.
    ''' </summary>
    Private Sub RadText_Click(sender As Object, e As EventArgs) Handles RadText.Click
        RadPointer.Checked = True
        RadPointer.Select()
        Dim thetextdlg As New frmAddText()
        thetextdlg.ShowDialog()
        If Not thetextdlg.Cancel Then
            Dim svgstr As String = thetextdlg.SVGStr
            IO.File.WriteAllText(Application.StartupPath & "\tmptxtsvg.dat", svgstr)
            Application.DoEvents()
            Canvas.OpenFile(Application.StartupPath & "\tmptxtsvg.dat")
        End If
    End Sub


    Private Sub RadText_CheckedChanged(sender As Object, e As EventArgs) Handles RadText.CheckedChanged
    End Sub

    Private Sub numX_ValueChanged(sender As Object, e As EventArgs) Handles numX.ValueChanged

    End Sub

    Private Sub numWidth_ValueChanged(sender As Object, e As EventArgs) Handles numWidth.ValueChanged

    End Sub

    Private Sub RadBottomLeft_CheckedChanged(sender As Object, e As EventArgs) Handles RadBottomLeft.CheckedChanged

    End Sub

    Private Sub RadBottomLeft_PaddingChanged(sender As Object, e As EventArgs) Handles RadBottomLeft.PaddingChanged

    End Sub
End Class
