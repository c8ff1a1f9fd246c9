''' <summary>
''' Selects the top shape under a click (or none on empty canvas), drags the selection to move it,
''' and drags a handle of a selected shape to resize it.
''' </summary>
Public Class ToolPointer
    Inherits Tool

    ''' <summary>
    ''' Set on mouse down when the press lands on a handle (HitTest above 0) of a selected shape;
    ''' while it is set, drags resize that shape instead of moving the selection.
    ''' </summary>
    Private _resizedObject As DrawObject
    Private _resizedHandle As Integer
    Private _moving As Boolean
    Private _lastPoint As Point

    Public Overrides Sub OnMouseDown(ByVal drawArea As DrawArea, ByVal e As MouseEventArgs)
        Dim pt As New PointF(e.X, e.Y)
        _resizedObject = Nothing
        _moving = False
        ' Handles of selected shapes are tested before any shape body, and the first hit in
        ' selection order wins.
        For Each o As DrawObject In drawArea.GraphicsList.Selection
            Dim handle As Integer = o.HitTest(pt, drawArea.HitTolerance)
            If handle > 0 Then
                _resizedObject = o
                _resizedHandle = handle
                Exit For
            End If
        Next
        If _resizedObject Is Nothing Then
            Dim hit As DrawObject = drawArea.GraphicsList.ObjectAt(pt, drawArea.HitTolerance)
            If hit Is Nothing Then
                drawArea.GraphicsList.UnselectAll()
            Else
                ' A click on a shape that is already selected keeps the rest of the selection, so
                ' the whole group moves together.
                If Not hit.Selected Then
                    drawArea.GraphicsList.UnselectAll()
                    hit.Selected = True
                End If
                _moving = True
            End If
        End If
        _lastPoint = e.Location
        drawArea.Capture = True
        drawArea.Refresh()
    End Sub

    Public Overrides Sub OnMouseMove(ByVal drawArea As DrawArea, ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Left Then
            drawArea.Cursor = Cursors.Default
            Exit Sub
        End If
        ' Offsets are taken from the previous event, so each move applies only the step since
        ' then: going from (10,10) to (13,8) calls Move(3,-2).
        If e.Location = _lastPoint Then Exit Sub
        If _resizedObject IsNot Nothing Then
            _resizedObject.MoveHandleTo(e.Location, _resizedHandle)
            drawArea.SetDirty()
        ElseIf _moving Then
            For Each o As DrawObject In drawArea.GraphicsList.Selection
                o.Move(e.X - _lastPoint.X, e.Y - _lastPoint.Y)
            Next
            drawArea.SetDirty()
        End If
        _lastPoint = e.Location
        drawArea.Refresh()
    End Sub

    Public Overrides Sub OnMouseUp(ByVal drawArea As DrawArea, ByVal e As MouseEventArgs)
        ' Normalize runs once, when the resize drag ends, not during it.
        If _resizedObject IsNot Nothing Then _resizedObject.Normalize()
        _resizedObject = Nothing
        _moving = False
        drawArea.Capture = False
        drawArea.Refresh()
    End Sub
End Class
