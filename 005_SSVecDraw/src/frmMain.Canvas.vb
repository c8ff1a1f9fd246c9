' Connects the form's controls to the drawing canvas. Tool radio buttons, zoom menu items,
' Ctrl+wheel, job-size boxes, the grid toggle and file import each pass their settings to Canvas.
' Zoom lives in CurrentZoom, and every zoom change and canvas resize goes through DoZoom, which
' keeps the canvas and the percentage label in step. Raster images go through frmRasterImport,
' whose SVG text is saved to a temporary file and opened the same way as an SVG file.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The grid size text is passed for both arguments, so the grid cells are square.
        Canvas.GridOptionChanged(menEnableGrid.Checked, txtGridSize.Text, txtGridSize.Text)
        cmbZMoves.SelectedIndex = 0
    End Sub

    Private Sub ToolSelection(sender As Object, e As EventArgs) Handles RadPointer.CheckedChanged, radRectangle.CheckedChanged, RadLine.CheckedChanged, RadEllipse.CheckedChanged, RadPencil.CheckedChanged, RadPath.CheckedChanged
        ' The Tag holds the tool name that Canvas expects. CheckedChanged also fires on the button
        ' losing its check, so SetTool can run more than once per switch.
        Dim ToolSelected As String = CType(sender, RadioButton).Tag
        CurrentToolSelected = ToolSelected
        Canvas.SetTool(ToolSelected)
        Me.Show()
        Application.DoEvents()
    End Sub

    Private Sub menZoomIn_Click(sender As Object, e As EventArgs) Handles menZoomIn.Click
        DoZoom(1)
    End Sub
    Private Sub menZoomOut_Click(sender As Object, e As EventArgs) Handles menZoomOut.Click
        DoZoom(-1)
    End Sub
    ''' <summary>
    ''' The step is added, not multiplied: menu items move by 1 (100%) and the wheel by 0.1. For
    ''' example, zooming out from 0.5 gives -0.5, which is clamped to 0.1, so the label shows 10%.
    ''' DoZoom(0) just reapplies the current zoom.
    ''' </summary>
    Sub DoZoom(ZoomUpOrDown As Single)
        CurrentZoom += ZoomUpOrDown
        If CurrentZoom < 0.1 Then
            CurrentZoom = 0.1
        End If
        If CurrentZoom > 20 Then
            CurrentZoom = 20
        End If
        Canvas.SetZoom(CurrentZoom)
        Canvas.ResizeDrawArea()
        lblZoom.Text = "Zoom: " & CInt(CurrentZoom * 100) & "%"
    End Sub

    Private Sub menJobWidth_LostFocus(sender As Object, e As EventArgs) Handles menJobWidth.LostFocus, menJobHeight.LostFocus
        AdjustCanvasSize()
    End Sub
    ''' <summary>
    ''' Any non-numeric entry falls back to 500x400. The two-decimal value appears in the label, but
    ''' Size stores integers, so 123.46 becomes a width of 123.
    ''' </summary>
    Private Sub AdjustCanvasSize()
        Dim JobWidth As Double = 500
        Dim JobHeight As Double = 400
        If IsNumeric(menJobWidth.Text) = False Then
            JobWidth = 500
        Else
            JobWidth = Math.Round(CDbl(menJobWidth.Text), 2)
        End If
        If IsNumeric(menJobHeight.Text) = False Then
            JobHeight = 400
        Else
            JobHeight = Math.Round(CDbl(menJobHeight.Text), 2)
        End If
        menStock.Text = "Stock (" & JobWidth & "x" & JobHeight & "mm)"
        Dim sz As Size = New Size
        sz.Width = JobWidth
        sz.Height = JobHeight
        Canvas.SetDrawAreaProperties(sz, "New project")
        Canvas.ResizeDrawArea()
        ' Reapplies the current zoom to the newly sized draw area.
        DoZoom(0)
    End Sub

    Private Sub menLoad_Click(sender As Object, e As EventArgs) Handles menLoad.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "SVG & Image Files|*.svg;*.SVG;*.bmp;*.BMP;*.png;*.PNG;*.jpg;*.JPG"
        ofd.Title = "Import SVG or Image file"
        ofd.Multiselect = False
        If ofd.ShowDialog <> DialogResult.Cancel Then
            If ofd.FileName <> "" Then
                Try
                    ' The extension is lower-cased, so ".SVG" also opens directly.
                    If Path.GetExtension(ofd.FileName).ToLower = ".svg" Then
                        Canvas.OpenFile(ofd.FileName)
                    Else
                        Dim rastDlg As New frmRasterImport
                        rastDlg.Filename = ofd.FileName
                        rastDlg.ShowDialog()
                        ' Exit Sub skips the status reset below, which is fine because the status
                        ' has not changed yet.
                        If rastDlg.Cancel = True Then Exit Sub
                        Dim s As String = rastDlg.SVGStr
                        lblStatus.Text = "Importing vector image..."
                        Me.Refresh()
                        ' Canvas.OpenFile takes a path, so the converted SVG is written to a fixed
                        ' temporary file that each import overwrites.
                        File.WriteAllText(Application.StartupPath & "\tmpsvg.dat", s)
                        Application.DoEvents()
                        Canvas.OpenFile(Application.StartupPath & "\tmpsvg.dat")
                        lblStatus.Text = "Idle."
                    End If
                Catch ex As Exception
                    MsgBox("Failed to import your file. Please try another." & vbNewLine & vbNewLine &
                           "Error: " & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Import failed")
                End Try
                ' Runs after both success and failure, so a failed import does not leave
                ' "Importing..." showing.
                lblStatus.Text = "Idle."
            End If
        End If

    End Sub

    Private Sub sizeJob_Click(sender As Object, e As EventArgs) Handles menJobWidth.Click, menJobHeight.Click, txtLaserPasses.Click, menLaserPower.Click, txtZDistance.Click, txtSafeZ.Click, txtPressHeight.Click, txtFeedRate.Click, txtPierceTime.Click, txtAfterArcDelay.Click, txtBeforeArcDelay.Click, txtSafeZPlasma.Click, txtStartArcHeight.Click, txtStartArcHeight.Click
        ' Selecting all text on click lets typing replace the old value. The cast requires every
        ' listed sender to be a ToolStripTextBox.
        DirectCast(sender, ToolStripTextBox).SelectAll()
    End Sub

    Private Sub menEnableGrid_Click(sender As Object, e As EventArgs) Handles menEnableGrid.Click
        menEnableGrid.Checked = Not menEnableGrid.Checked
        Canvas.GridOptionChanged(menEnableGrid.Checked, txtGridSize.Text, txtGridSize.Text)
    End Sub

    Private Sub Canvas_MouseWheel(sender As Object, e As MouseEventArgs) Handles Canvas.MouseWheel
        ' Zooms only while Ctrl is held; the sign of Delta sets the direction.
        If (Control.ModifierKeys And Keys.Control) <> 0 Then
            If e.Delta > 0 Then
                DoZoom(0.1)
            Else
                DoZoom(-0.1)
            End If
        End If
    End Sub
End Class
