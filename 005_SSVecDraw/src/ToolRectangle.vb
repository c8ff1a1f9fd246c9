''' <summary>
''' Adds a rectangle at the click point and drags its bottom-right handle (5) with the mouse.
''' </summary>
Public Class ToolRectangle
    Inherits ToolObject

    Public Sub New()
        Cursor = Cursors.Cross
    End Sub

    Public Overrides Sub OnMouseDown(ByVal drawArea As DrawArea, ByVal e As MouseEventArgs)
        Me.AddNewObject(drawArea, New DrawRectangle(CSng(e.X), CSng(e.Y), 1.0F, 1.0F))
    End Sub

    Public Overrides Sub OnMouseMove(ByVal drawArea As DrawArea, ByVal e As MouseEventArgs)
        drawArea.Cursor = Cursor
        If e.Button = MouseButtons.Left Then
            drawArea.GraphicsList(0).MoveHandleTo(New Point(e.X, e.Y), 5)
            drawArea.Refresh()
        End If
    End Sub
End Class
