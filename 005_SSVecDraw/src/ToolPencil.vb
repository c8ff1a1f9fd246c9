''' <summary>
''' Freehand drawing: a polygon that gets a point for each mouse move while the button is held.
''' </summary>
Public Class ToolPencil
    Inherits ToolObject

    Private _lastPoint As Point

    Public Sub New()
        Cursor = Cursors.Cross
    End Sub

    Public Overrides Sub OnMouseDown(ByVal drawArea As DrawArea, ByVal e As MouseEventArgs)
        _lastPoint = e.Location
        Me.AddNewObject(drawArea, New DrawPolygon(CSng(e.X), CSng(e.Y)))
    End Sub

    Public Overrides Sub OnMouseMove(ByVal drawArea As DrawArea, ByVal e As MouseEventArgs)
        drawArea.Cursor = Cursor
        If e.Button = MouseButtons.Left AndAlso e.Location <> _lastPoint Then
            _lastPoint = e.Location
            CType(drawArea.GraphicsList(0), DrawPolygon).AddPoint(e.Location)
            drawArea.Refresh()
        End If
    End Sub
End Class
