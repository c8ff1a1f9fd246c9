' Declares the designer half of the main drawing form: its menu, toolbar, tab, list and
' property-grid controls, plus the form-wide state for zoom, screen resolution, the active tool
' and the current selection. The constructor builds the controls, and Dispose releases the
' designer component container before handing off to the base form. The selection fields hold
' rectangle, polygon-endpoint and text variants side by side, so code can read whichever matches
' the selected shape type.
Imports System.Drawing.Drawing2D
Imports SSCStg.genSettings
Imports System.Reflection
Imports WF = System.Windows.Forms
Imports C3DDraw.Draw
Imports SSVecDraw.SSCSTG.genGcode
Imports C3DSVG
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmMain
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Every WithEvents control field below is Nothing until InitializeComponent assigns it, so no
  ''' control may be touched before this call.
  ''' </summary>
  Public Sub New()
    InitializeComponent()
  End Sub

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' Finally guarantees the base form is disposed even if disposing the component container
    ' throws.
    Try
      ' When disposing is False the call comes from finalization, so managed components are left
      ' alone; components can also be Nothing if no designer component was ever created.
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  Friend WithEvents SecondsToolStripMenuItem1 As ToolStripMenuItem
  Friend WithEvents menBeforeArcDelay As ToolStripMenuItem
  Friend WithEvents txtBeforeArcDelay As ToolStripTextBox
  Friend WithEvents SecondsToolStripMenuItem2 As ToolStripMenuItem
  Friend WithEvents PG As PropertyGrid
  Friend WithEvents pnlSize As Panel
  Friend WithEvents Label12 As Label
  Friend WithEvents Label13 As Label
  Friend WithEvents pnlHoldProperties As Panel
  Friend WithEvents menSafeZPlasma As ToolStripMenuItem
  Friend WithEvents txtSafeZPlasma As ToolStripTextBox
  Friend WithEvents MmToolStripMenuItem4 As ToolStripMenuItem
  Friend WithEvents cmdDuplicate As SButton.CButton
  Friend WithEvents pnlLocation As Panel
  Friend WithEvents cmdToFront As SButton.CButton
  Friend WithEvents cmdToBack As SButton.CButton
  Friend WithEvents CutHeightToolStripMenuItem As ToolStripMenuItem
  Friend WithEvents txtStartArcHeight As ToolStripTextBox
  Friend WithEvents MmToolStripMenuItem5 As ToolStripMenuItem
  Friend WithEvents TCMain As TabControl
  Friend WithEvents TabPage1 As TabPage
  Friend WithEvents TabPage2 As TabPage
  Friend WithEvents lstShapes As ListView
  Friend WithEvents ImListForLV As ImageList
  Friend WithEvents Panel1 As Panel
  Friend WithEvents cmdToFront2 As SButton.CButton
  Friend WithEvents cmdDelete2 As SButton.CButton
  Friend WithEvents cmdToBack2 As SButton.CButton
  Friend WithEvents cmdDuplicate2 As SButton.CButton
  Friend WithEvents ColumnHeader1 As ColumnHeader
  Friend WithEvents Panel3 As Panel
  Friend WithEvents txtShapeName As TextBox
  Friend WithEvents Label7 As Label
  Friend WithEvents MmmToolStripMenuItem As ToolStripMenuItem
  Friend WithEvents menHelp As ToolStripButton

  ''' <summary>
  ''' A zoom of 1.0 means drawing at unscaled size.
  ''' </summary>
  Public CurrentZoom As Single = 1.0F
  Public Xdpi As Double
  Public Ydpi As Double
  Private Shiftheld As Boolean = False

#Region " Tool Selection Code "

  Private Event ToolSelectionChanged As ToolSelectionChangedEventHandler
  Private Event PropertyChanged As OnPropertyChanged
  ''' <summary>
  ''' The active tool is tracked by name, so comparisons against it must match this exact text.
  ''' </summary>
  Private CurrentToolSelected As String = "Pointer"

#End Region

#Region " Selection Code "

  Public SelectedObject As DrawObject
  Public SelectedShapeType As String = ""
#Region " Selection Rectangle "
  Public SelectedShapeRect As RectangleF
  ''' <summary>
  ''' RectangleF is a structure, so assigning between this and SelectedShapeRect copies the value
  ''' and later edits to one leave the other unchanged.
  ''' </summary>
  Public OriginalShapeRect As RectangleF
#End Region

#Region " Selection Lines and Curves "

  Public SelectedPolygonStart As PointF
  Public SelectedPolygonEnd As PointF
  ''' <summary>
  ''' PointF is a structure, so these originals keep their own copies apart from the selected
  ''' endpoints.
  ''' </summary>
  Public OriginalPolygonStart As PointF
  Public OriginalPolygonEnd As PointF

#End Region

#Region "Selection of Text"

  Public SelectedText As String
  Public SelectedTextFont As Font

#End Region


#Region " Selection Grips "

#End Region

#End Region

#Region " Container and Property handling Code "

  Private Event JobExported As JobExportedEventHandler


#End Region

#Region " Browser Treeview Data "
  Private EditingListLabel As Boolean = False

  ''' <summary>
  ''' The list is not created here, so it stays Nothing until assigned and any use before then
  ''' throws.
  ''' </summary>
  Public BrowserList As List(Of DrawObject)
#End Region

  Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
End Class
