''' <summary>
''' The surface the tools draw on, sized to the stock at the current zoom. Mouse positions are
''' handed to the tools in mm, and the shapes are drawn scaled by the zoom over the grid.
''' </summary>
Public Class DrawArea
    Inherits Control

    Friend Owner As WorkSpace
    Public ActiveTool As Tool
    Public Zoom As Single = 1.0F
    Public GridEnabled As Boolean
    Public GridX As Single
    Public GridY As Single
    ''' <summary>Set by every change since the drawing was last saved.</summary>
    Public Dirty As Boolean
    ''' <summary>Set by a change within the current mouse edit.</summary>
    Friend Changed As Boolean

    Private ReadOnly _graphicsList As New GraphicsList

    Public Sub New()
        SetStyle(ControlStyles.Selectable Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        BackColor = Color.White
    End Sub

    Public ReadOnly Property GraphicsList As GraphicsList
        Get
            Return _graphicsList
        End Get
    End Property

    ''' <summary>How near, in mm, a click must be to a shape or a handle: 4 pixels.</summary>
    Public ReadOnly Property HitTolerance As Single
        Get
            Return 4 / Zoom
        End Get
    End Property

    Public Sub SetDirty()
        Dirty = True
        Changed = True
    End Sub

    Private Function ToMM(ByVal e As MouseEventArgs) As MouseEventArgs
        Return New MouseEventArgs(e.Button, e.Clicks, CInt(e.X / Zoom), CInt(e.Y / Zoom), e.Delta)
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.Clear(BackColor)
        ' The grid counts from the bottom-left corner, where the coordinates start.
        If GridEnabled AndAlso GridX * Zoom >= 2 AndAlso GridY * Zoom >= 2 Then
            Using pen As New Pen(Color.Gainsboro)
                For x As Single = 0 To Width Step GridX * Zoom
                    g.DrawLine(pen, x, 0, x, Height)
                Next
                For y As Single = Height To 0 Step -GridY * Zoom
                    g.DrawLine(pen, 0, y, Width, y)
                Next
            End Using
        End If
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        _graphicsList.Draw(g, Zoom)
        MyBase.OnPaint(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Focus()
        If e.Button <> MouseButtons.Left Then Exit Sub
        Owner.BeginEdit()
        ActiveTool.OnMouseDown(Me, ToMM(e))
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        ActiveTool.OnMouseMove(Me, ToMM(e))
        Owner.OnDrawAreaMouseOver(True, New PointF(e.X / Zoom, e.Y / Zoom))
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If e.Button <> MouseButtons.Left Then Exit Sub
        Dim tool As Tool = ActiveTool
        tool.OnMouseUp(Me, ToMM(e))
        Owner.ToolMouseUp(tool, e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        Owner.OnDrawAreaMouseOver(False, PointF.Empty)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        Owner.OnDrawAreaKey(e, True)
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
        MyBase.OnKeyUp(e)
        Owner.OnDrawAreaKey(e, False)
    End Sub

    ''' <summary>The size is the stock at the zoom, so the form's font scaling leaves it alone.</summary>
    Protected Overrides Sub ScaleControl(ByVal factor As SizeF, ByVal specified As BoundsSpecified)
    End Sub

    ''' <summary>The arrow keys reach KeyDown here, for the Ctrl+arrow nudges.</summary>
    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        Select Case keyData And Keys.KeyCode
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

End Class
