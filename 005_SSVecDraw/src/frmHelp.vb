''' <summary>
''' The help window: the tools and the keyboard shortcuts of the main window.
''' </summary>
Public Class frmHelp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read-only, multiline text that fills the whole form.
    ''' </summary>
    Friend WithEvents txtHelp As TextBox

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        txtHelp = New TextBox
        SuspendLayout()
        '
        'txtHelp
        '
        txtHelp.Dock = DockStyle.Fill
        txtHelp.Multiline = True
        txtHelp.ReadOnly = True
        txtHelp.ScrollBars = ScrollBars.Vertical
        txtHelp.Name = "txtHelp"
        txtHelp.Text = "Tools: Pointer selects, moves and resizes shapes; Rectangle, Ellipse and Line draw with a drag; " &
            "Pencil draws freehand; Path adds a point for each click and ends on a double-click." & vbCrLf & vbCrLf &
            "Keys on the canvas:" & vbCrLf &
            "Ctrl+Z  Undo" & vbCrLf & "Ctrl+Y  Redo" & vbCrLf & "Ctrl+A  Select all" & vbCrLf & "Ctrl+D  Select none" & vbCrLf &
            "Ctrl+X  Duplicate" & vbCrLf & "Ctrl+Arrows  Nudge the selected shape by 1 mm" & vbCrLf & "Delete  Delete the selection" & vbCrLf &
            "Ctrl+I  Import" & vbCrLf & "Ctrl+E  Export G-code" & vbCrLf & "Ctrl+S  Save SVG" & vbCrLf & vbCrLf &
            "Ctrl+mouse wheel zooms. Positions are in mm from the bottom-left corner of the stock."
        '
        'frmHelp
        '
        ClientSize = New Size(420, 300)
        Controls.Add(txtHelp)
        Name = "frmHelp"
        Text = "Help"
        ResumeLayout(False)
    End Sub
End Class
