' Mouse-driven drawing tools for a canvas: each tool receives the area's mouse down, move and up
' events and turns them into shape objects in its graphics list or into cursor changes. Tool
' supplies only empty handlers and a completion flag, so subclasses override just the events they
' need. ToolObject adds the shared steps: AddNewObject selects a new shape, adds it and captures
' the mouse on mouse down, and its OnMouseUp normalizes the first list entry, runs a size hook,
' releases the capture and flags the tool as complete. The line, ellipse and image tools create
' their shape on mouse down; the pan tool only swaps cursors.
Imports System.Drawing.Drawing2D
Imports Draw 'To have available the DrawObject and GraphicsList classes.
Imports System.IO

Public MustInherit Class Tool
    ''' <summary>
    ''' ToolObject.OnMouseUp sets this for subclasses that keep that handler; the line tool already
    ''' sets it on mouse down, before any drag.
    ''' </summary>
    Public IsComplete As Boolean

    ''' <summary>
    ''' Empty by default, so a tool that ignores an event simply does not override it.
    ''' </summary>
    Public Overridable Sub OnMouseDown(ByVal drawArea As DrawArea, ByVal e As MouseEventArgs)

    End Sub

    Public Overridable Sub OnMouseMove(ByVal drawArea As DrawArea, ByVal e As MouseEventArgs)

    End Sub

    Public Overridable Sub OnMouseUp(ByVal drawArea As DrawArea, ByVal e As MouseEventArgs)

    End Sub

    Public Overridable Sub ToolActionCompleted()

    End Sub

End Class


    Public Class ToolEllipse
        Inherits ToolRectangle

        Public Sub New()
            ' The cursor image is read from an embedded resource through a memory stream and kept
            ' in the protected Cursor property.
            Dim cursorFile As New MemoryStream(My.Resources.Ellipse)
            Cursor = New Cursor(cursorFile)
        End Sub

        Public Overrides Sub OnMouseDown(ByVal drawArea As DrawArea, ByVal e As MouseEventArgs)
            ' Starts a 1 by 1 ellipse at the press point, so the shape exists with a nonzero size
            ' before any drag.
            Me.AddNewObject(drawArea, New DrawEllipse(CSng(e.X), CSng(e.Y), 1.0F, 1.0F))
        End Sub
    End Class

    Public Class ToolImage
        Inherits ToolRectangle

        Public Sub New()
            Dim cursorFile As New MemoryStream(My.Resources.Text)
            Cursor = New Cursor(cursorFile)
        End Sub

        Public Overrides Sub OnMouseDown(ByVal drawArea As DrawArea, ByVal e As MouseEventArgs)
            ' The image shape is created from the press position alone, with no starting size.
            Me.AddNewObject(drawArea, New DrawImage(CSng(e.X), CSng(e.Y)))
        End Sub
    End Class



    Public Class ToolLine
        Inherits ToolObject

        Public Sub New()
            Dim cursorFile As New MemoryStream(My.Resources.Line)
            Cursor = New Cursor(cursorFile)
        End Sub

        Public Overrides Sub OnMouseDown(ByVal drawArea As DrawArea, ByVal e As MouseEventArgs)
            ' The end point is offset by one pixel on both axes, so the new line does not start
            ' with zero length.
            Me.AddNewObject(drawArea, New DrawLine(CSng(e.X), CSng(e.Y), CSng(e.X + 1), CSng(e.Y + 1)))
            IsComplete = True
        End Sub

        Public Overrides Sub OnMouseMove(ByVal drawArea As DrawArea, ByVal e As MouseEventArgs)
            ' The cursor is reapplied on every move, whatever the button state.
            drawArea.Cursor = Cursor
            If (e.Button = MouseButtons.Left) Then
                Dim newPosition As New Point(e.X, e.Y)
                ' While the left button is held, handle 2 of the entry at index 0, which this tool
                ' treats as the line it just added, follows the pointer.
                drawArea.GraphicsList(0).MoveHandleTo(newPosition, 2)
                drawArea.Refresh()
            End If
        End Sub
    End Class

    Public Class ToolPan
        Inherits ToolObject

        ''' <summary>
        ''' Open hand while hovering and closed hand while the left button is down; both are loaded
        ''' once in the constructor.
        ''' </summary>
        Private ReadOnly _openHand As Cursor
        Private ReadOnly _closedHand As Cursor

        Public Sub New()
            Dim openHandFile As New MemoryStream(My.Resources.pan)
            Dim closeHandFile As New MemoryStream(My.Resources.pan_close)
            _openHand = New Cursor(openHandFile)
            _closedHand = New Cursor(closeHandFile)
        End Sub

        Public Overrides Sub OnMouseDown(ByVal drawArea As DrawArea, ByVal e As MouseEventArgs)
            drawArea.Cursor = _closedHand
        End Sub

        Public Overrides Sub OnMouseMove(ByVal drawArea As DrawArea, ByVal e As MouseEventArgs)
            ' Shows the closed hand only while the left button is held, so the next move after a
            ' release shows the open hand again.
            drawArea.Cursor = If(e.Button = MouseButtons.Left, _closedHand, _openHand)
        End Sub

        Public Overrides Sub OnMouseUp(ByVal drawArea As DrawArea, ByVal e As MouseEventArgs)
            Cursor = _openHand
        End Sub
    End Class


    ''' <summary>
    ''' Base for tools that create shapes; holds the cursor the tool shows and a minimum size, and
    ''' finishes the new shape on mouse up.
    ''' </summary>
    Public MustInherit Class ToolObject
        Inherits Tool

        Private _Cursor As Cursor

        Private _MinSize As Size

        Protected Property Cursor As Cursor
            Get
                Return _Cursor
            End Get
            Set(value As Cursor)
                _Cursor = value
            End Set
        End Property

        Protected Property MinSize As Size
            Get
                Return _MinSize
            End Get
            Set(value As Size)
                _MinSize = value
            End Set
        End Property

        ''' <summary>
        ''' Finishes the shape started by AddNewObject: normalizes the entry at index 0 when one
        ''' exists, lets a subclass enforce a minimum size, then releases the capture taken on mouse
        ''' down and marks the tool complete.
        ''' </summary>
        Public Overrides Sub OnMouseUp(ByVal drawArea As DrawArea, ByVal e As MouseEventArgs)
            If drawArea.GraphicsList(0) IsNot Nothing Then
                drawArea.GraphicsList(0).Normalize()
            End If
            Call adjustForMinimumSize(drawArea)
            drawArea.Capture = False
            IsComplete = True
            drawArea.Refresh()
        End Sub

        ''' <summary>
        ''' Order matters: everything else is deselected first so the new object ends up the only
        ''' selected one, and the capture keeps mouse moves and the release coming to the area, even
        ''' outside its bounds, until OnMouseUp clears it.
        ''' </summary>
        <CLSCompliant(False)>
        Protected Sub AddNewObject(ByVal drawArea As DrawArea, ByVal o As DrawObject)
            drawArea.GraphicsList.UnselectAll()
            o.Selected = True
            drawArea.GraphicsList.Add(o)
            drawArea.Capture = True
            drawArea.Refresh()
            drawArea.SetDirty()
        End Sub

        ''' <summary>
        ''' Hook with no default behavior; OnMouseUp calls it after Normalize and before the capture
        ''' is released.
        ''' </summary>
        Protected Overridable Sub adjustForMinimumSize(ByVal drawArea As DrawArea)

        End Sub

    End Class
