''' <summary>
''' The canvas control of the main form: a scrolling workspace that holds the DrawArea, sized to
''' the stock at the current zoom. Shapes are kept in mm (1 unit = 1 pixel at zoom 1); positions
''' handed in from the form's panel are in pixels at the current zoom. Every change is undoable:
''' the shape list is copied before it changes.
''' </summary>
Partial Public Class WorkSpace
    Inherits UserControl

    Friend WithEvents DrawArea1 As DrawArea

    Public Event ItemsSelected(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Event NoItemsSelected()
    Public Event ToolDone(ByVal sender As Object, ByVal e As EventArgs)
    Public Event MouseOver(ByVal IsMouseOver As Boolean, ByVal CurrentLocation As PointF)
    Public Event KeyPressDown(ByVal sender As Object, ByVal e As KeyEventArgs)
    Public Event KeyPressUp(ByVal sender As Object, ByVal e As KeyEventArgs)

    Private Const AreaMargin As Integer = 10
    Private _stockSize As New Size(500, 400)
    Private _projectName As String = "New project"
    Private _zoom As Single = 1.0F
    Private _undo As New Stack(Of List(Of DrawObject))
    Private _redo As New Stack(Of List(Of DrawObject))
    ' The list as it was when the current mouse edit began.
    Private _pending As List(Of DrawObject)
    Private _clipboard As New List(Of DrawObject)

    Public Sub New()
        DrawArea1 = New DrawArea
        DrawArea1.Owner = Me
        Controls.Add(DrawArea1)
        AutoScrollMargin = New Size(AreaMargin, AreaMargin)
        SetTool("Pointer")
        ResizeDrawArea()
    End Sub

#Region " Size, zoom and grid "

    ''' <summary>The stock size in mm.</summary>
    Public ReadOnly Property StockSize As Size
        Get
            Return _stockSize
        End Get
    End Property

    Public Sub SetDrawAreaProperties(ByVal sz As Size, ByVal ProjectName As String)
        _stockSize = sz
        _projectName = ProjectName
    End Sub

    Public Sub SetZoom(ByVal Zoom As Single)
        _zoom = Zoom
        DrawArea1.Zoom = Zoom
    End Sub

    Public Sub ResizeDrawArea()
        DrawArea1.Location = New Point(AreaMargin + AutoScrollPosition.X, AreaMargin + AutoScrollPosition.Y)
        DrawArea1.Size = New Size(CInt(_stockSize.Width * _zoom), CInt(_stockSize.Height * _zoom))
        DrawArea1.Refresh()
    End Sub

    ''' <summary>The draw area's size in pixels at the current zoom.</summary>
    Public Function GetWorkAreaSize() As Size
        Return DrawArea1.Size
    End Function

    ''' <summary>The grid spacing is in mm for each axis.</summary>
    Public Sub GridOptionChanged(ByVal Enabled As Boolean, ByVal GridX As Single, ByVal GridY As Single)
        DrawArea1.GridEnabled = Enabled
        DrawArea1.GridX = GridX
        DrawArea1.GridY = GridY
        DrawArea1.Refresh()
    End Sub

    Public Sub RefreshDrawArea()
        DrawArea1.Refresh()
    End Sub

#End Region

#Region " Tools "

    Public Sub SetTool(ByVal ToolName As String)
        ' A path left unfinished by a tool change stays, as one undoable step.
        If DrawArea1.Changed Then PushUndo(_pending)
        _pending = Nothing
        DrawArea1.Changed = False
        DrawArea1.Capture = False
        Select Case ToolName
            Case "Pointer" : DrawArea1.ActiveTool = New ToolPointer
            Case "Rectangle" : DrawArea1.ActiveTool = New ToolRectangle
            Case "Line" : DrawArea1.ActiveTool = New ToolLine
            Case "Ellipse" : DrawArea1.ActiveTool = New ToolEllipse
            Case "Pencil" : DrawArea1.ActiveTool = New ToolPencil
            Case "Path" : DrawArea1.ActiveTool = New ToolPath
        End Select
        DrawArea1.Cursor = Cursors.Default
    End Sub

    Friend Sub BeginEdit()
        If _pending Is Nothing Then _pending = DrawArea1.GraphicsList.Snapshot()
    End Sub

    ''' <summary>
    ''' After a mouse up: the pointer's click or drag, or a drawing tool that has finished, ends the
    ''' edit (undoable if the tool changed anything) and reports the selection.
    ''' </summary>
    Friend Sub ToolMouseUp(ByVal ActiveTool As Tool, ByVal e As MouseEventArgs)
        If Not (TypeOf ActiveTool Is ToolPointer OrElse ActiveTool.IsComplete) Then Exit Sub
        If DrawArea1.Changed Then PushUndo(_pending)
        _pending = Nothing
        DrawArea1.Changed = False
        If ActiveTool.IsComplete Then RaiseEvent ToolDone(Me, EventArgs.Empty)
        RaiseSelection(e)
    End Sub

    Friend Sub OnDrawAreaMouseOver(ByVal IsMouseOver As Boolean, ByVal CurrentLocation As PointF)
        RaiseEvent MouseOver(IsMouseOver, CurrentLocation)
    End Sub

    Friend Sub OnDrawAreaKey(ByVal e As KeyEventArgs, ByVal IsDown As Boolean)
        If IsDown Then
            RaiseEvent KeyPressDown(Me, e)
        Else
            RaiseEvent KeyPressUp(Me, e)
        End If
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        RaiseEvent KeyPressDown(Me, e)
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
        MyBase.OnKeyUp(e)
        RaiseEvent KeyPressUp(Me, e)
    End Sub

#End Region

#Region " Selection "

    Private Sub RaiseSelection(ByVal e As MouseEventArgs)
        Dim sel As List(Of DrawObject) = DrawArea1.GraphicsList.Selection
        If sel.Count > 0 Then
            RaiseEvent ItemsSelected(sel, e)
        Else
            RaiseEvent NoItemsSelected()
        End If
    End Sub

    ''' <summary>All shapes, the oldest (drawn first) first.</summary>
    Public Function GetAllShapes() As List(Of DrawObject)
        Dim shapes As New List(Of DrawObject)
        For i As Integer = DrawArea1.GraphicsList.Count - 1 To 0 Step -1
            shapes.Add(DrawArea1.GraphicsList(i))
        Next
        Return shapes
    End Function

    ''' <summary>Selects only the shape at the list index (0 = the newest).</summary>
    Public Sub SelectShape(ByVal Index As Integer)
        Dim o As DrawObject = DrawArea1.GraphicsList(Index)
        If o Is Nothing Then Exit Sub
        DrawArea1.GraphicsList.UnselectAll()
        o.Selected = True
        ReselectShape()
    End Sub

    ''' <summary>Reports the current selection again, after the form or undo changed it.</summary>
    Public Sub ReselectShape()
        DrawArea1.Refresh()
        RaiseSelection(Nothing)
    End Sub

    Public Sub SelectAll()
        DrawArea1.GraphicsList.SelectAll()
        ReselectShape()
    End Sub

    Public Sub UnSelectAll()
        DrawArea1.GraphicsList.UnselectAll()
        ReselectShape()
    End Sub

#End Region

#Region " Edit commands "

    Private Sub PushUndo(ByVal State As List(Of DrawObject))
        _undo.Push(State)
        _redo.Clear()
        DrawArea1.SetDirty()
    End Sub

    ''' <summary>Moves a handle of the shape to a point given in pixels at the current zoom.</summary>
    Public Sub ShapeRectResized(ByVal Shape As DrawObject, ByVal OldPoint As Point, ByVal NewPoint As Point, ByVal Handle As Integer)
        PushUndo(DrawArea1.GraphicsList.Snapshot())
        Shape.MoveHandleTo(New PointF(NewPoint.X / _zoom, NewPoint.Y / _zoom), Handle)
        Shape.Normalize()
        DrawArea1.Refresh()
    End Sub

    ''' <summary>Moves the shapes by an offset given in pixels at the current zoom.</summary>
    Public Sub ShapeRectMove(ByVal Shapes As ArrayList, ByVal Offset As Point)
        PushUndo(DrawArea1.GraphicsList.Snapshot())
        For Each o As DrawObject In Shapes
            o.Move(Offset.X / _zoom, Offset.Y / _zoom)
        Next
        DrawArea1.Refresh()
    End Sub

    Public Sub Delete()
        Dim before As List(Of DrawObject) = DrawArea1.GraphicsList.Snapshot()
        If Not DrawArea1.GraphicsList.DeleteSelection() Then Exit Sub
        PushUndo(before)
        ReselectShape()
    End Sub

    Public Sub Copy()
        _clipboard = DrawArea1.GraphicsList.Selection.ConvertAll(Function(o) o.Clone())
    End Sub

    ''' <summary>Adds copies of the copied shapes, 10 mm down and right, under new names, and selects them.</summary>
    Public Sub Paste()
        If _clipboard.Count = 0 Then Exit Sub
        PushUndo(DrawArea1.GraphicsList.Snapshot())
        DrawArea1.GraphicsList.UnselectAll()
        For i As Integer = _clipboard.Count - 1 To 0 Step -1
            Dim o As DrawObject = _clipboard(i).Clone()
            o.Name = ""
            o.Move(10, 10)
            o.Selected = True
            DrawArea1.GraphicsList.Add(o)
        Next
        ReselectShape()
    End Sub

    ''' <summary>Adds one path for each list of commands (in mm) and selects them.</summary>
    Public Sub AddPaths(ByVal Paths As List(Of List(Of PathCommands)))
        PushUndo(DrawArea1.GraphicsList.Snapshot())
        DrawArea1.GraphicsList.UnselectAll()
        For Each cmds As List(Of PathCommands) In Paths
            DrawArea1.GraphicsList.Add(New DrawPath(cmds) With {.Selected = True})
        Next
        ReselectShape()
    End Sub

    Public Sub BringShapeToFront()
        Dim before As List(Of DrawObject) = DrawArea1.GraphicsList.Snapshot()
        If Not DrawArea1.GraphicsList.MoveSelectionToFront() Then Exit Sub
        PushUndo(before)
        ReselectShape()
    End Sub

    Public Sub SendShapeToBack()
        Dim before As List(Of DrawObject) = DrawArea1.GraphicsList.Snapshot()
        If Not DrawArea1.GraphicsList.MoveSelectionToBack() Then Exit Sub
        PushUndo(before)
        ReselectShape()
    End Sub

    Public Sub Undo()
        If _undo.Count = 0 Then Exit Sub
        _redo.Push(DrawArea1.GraphicsList.Snapshot())
        DrawArea1.GraphicsList.Restore(_undo.Pop())
        DrawArea1.Refresh()
    End Sub

    Public Sub Redo()
        If _redo.Count = 0 Then Exit Sub
        _undo.Push(DrawArea1.GraphicsList.Snapshot())
        DrawArea1.GraphicsList.Restore(_redo.Pop())
        DrawArea1.Refresh()
    End Sub

#End Region

End Class
