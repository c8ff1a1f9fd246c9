''' <summary>
''' Each click adds a point to a path of lines, and a double-click ends it. The last line follows
''' the mouse until the next click.
''' </summary>
Public Class ToolPath
    Inherits ToolObject

    Private _path As DrawPath

    Public Sub New()
        Cursor = Cursors.Cross
    End Sub

    Public Overrides Sub OnMouseDown(ByVal drawArea As DrawArea, ByVal e As MouseEventArgs)
        If _path Is Nothing Then
            _path = New DrawPath
            _path.PathCommands.Add(New PathCommands(e.Location, PointF.Empty, PointF.Empty, "M"c))
            _path.PathCommands.Add(New PathCommands(e.Location, PointF.Empty, PointF.Empty, "L"c))
            Me.AddNewObject(drawArea, _path)
        ElseIf e.Clicks > 1 Then
            ' The first click of the double-click already placed the point; drop the line that
            ' follows the mouse.
            _path.PathCommands.RemoveAt(_path.PathCommands.Count - 1)
            drawArea.Capture = False
            IsComplete = True
        Else
            _path.PathCommands(_path.PathCommands.Count - 1).P = e.Location
            _path.PathCommands.Add(New PathCommands(e.Location, PointF.Empty, PointF.Empty, "L"c))
            drawArea.SetDirty()
        End If
        drawArea.Refresh()
    End Sub

    Public Overrides Sub OnMouseMove(ByVal drawArea As DrawArea, ByVal e As MouseEventArgs)
        drawArea.Cursor = Cursor
        If _path IsNot Nothing AndAlso Not IsComplete Then
            _path.PathCommands(_path.PathCommands.Count - 1).P = e.Location
            drawArea.Refresh()
        End If
    End Sub

    Public Overrides Sub OnMouseUp(ByVal drawArea As DrawArea, ByVal e As MouseEventArgs)
    End Sub
End Class
