<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddText
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddText))
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblDescr = New System.Windows.Forms.Label()
        Me.cmdChooseFont = New SButton.CButton()
        Me.lblCurrentFont = New System.Windows.Forms.Label()
        Me.RTB = New System.Windows.Forms.RichTextBox()
        Me.Preview = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.WB = New System.Windows.Forms.WebBrowser()
        Me.cmdImportText = New SButton.CButton()
        Me.cmdCancel = New SButton.CButton()
        Me.pbDisplay = New System.Windows.Forms.PictureBox()
        Me.cmBTraceType = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.numCornerthreshold = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.numCornerSurround = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numLineThreshold = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.numLineReversion = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numSmoothing = New System.Windows.Forms.NumericUpDown()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.pbDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCornerthreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCornerSurround, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLineThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLineReversion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSmoothing, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.Controls.Add(Me.lblDescr)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Font = New System.Drawing.Font("Arial", 72.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(787, 46)
        Me.Panel2.TabIndex = 109
        '
        'lblDescr
        '
        Me.lblDescr.BackColor = System.Drawing.Color.Transparent
        Me.lblDescr.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescr.ForeColor = System.Drawing.Color.Navy
        Me.lblDescr.Location = New System.Drawing.Point(15, 14)
        Me.lblDescr.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblDescr.Name = "lblDescr"
        Me.lblDescr.Size = New System.Drawing.Size(758, 26)
        Me.lblDescr.TabIndex = 28
        Me.lblDescr.Text = "Import text as a custom shape. We recommend keeping your selected font size large " &
    "for best results."
        '
        'cmdChooseFont
        '
        Me.cmdChooseFont.ButtonTheme = SButton.CButton.Themes.iOffice
        Me.cmdChooseFont.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChooseFont.Location = New System.Drawing.Point(184, 53)
        Me.cmdChooseFont.Name = "cmdChooseFont"
        Me.cmdChooseFont.ShowTextEffects = False
        Me.cmdChooseFont.Size = New System.Drawing.Size(92, 25)
        Me.cmdChooseFont.TabIndex = 111
        Me.cmdChooseFont.Text = "Choose font"
        Me.cmdChooseFont.ThemeColor = System.Drawing.Color.LemonChiffon
        '
        'lblCurrentFont
        '
        Me.lblCurrentFont.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrentFont.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentFont.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblCurrentFont.Location = New System.Drawing.Point(281, 57)
        Me.lblCurrentFont.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblCurrentFont.Name = "lblCurrentFont"
        Me.lblCurrentFont.Size = New System.Drawing.Size(485, 23)
        Me.lblCurrentFont.TabIndex = 112
        Me.lblCurrentFont.Text = "Arial, 9.75pt, style=Bold"
        '
        'RTB
        '
        Me.RTB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RTB.Font = New System.Drawing.Font("Arial", 72.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RTB.Location = New System.Drawing.Point(188, 84)
        Me.RTB.Multiline = False
        Me.RTB.Name = "RTB"
        Me.RTB.Size = New System.Drawing.Size(580, 113)
        Me.RTB.TabIndex = 113
        Me.RTB.Text = "Hello"
        '
        'Preview
        '
        Me.Preview.BackColor = System.Drawing.Color.Transparent
        Me.Preview.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Preview.ForeColor = System.Drawing.Color.Navy
        Me.Preview.Location = New System.Drawing.Point(191, 204)
        Me.Preview.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Preview.Name = "Preview"
        Me.Preview.Size = New System.Drawing.Size(328, 26)
        Me.Preview.TabIndex = 29
        Me.Preview.Text = "Preview:"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.WB)
        Me.Panel1.Location = New System.Drawing.Point(188, 227)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(580, 115)
        Me.Panel1.TabIndex = 115
        '
        'WB
        '
        Me.WB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WB.IsWebBrowserContextMenuEnabled = False
        Me.WB.Location = New System.Drawing.Point(0, 0)
        Me.WB.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.WB.MinimumSize = New System.Drawing.Size(23, 23)
        Me.WB.Name = "WB"
        Me.WB.Size = New System.Drawing.Size(576, 111)
        Me.WB.TabIndex = 1
        '
        'cmdImportText
        '
        Me.cmdImportText.ButtonTheme = SButton.CButton.Themes.iOffice
        Me.cmdImportText.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImportText.Location = New System.Drawing.Point(188, 352)
        Me.cmdImportText.Name = "cmdImportText"
        Me.cmdImportText.ShowTextEffects = False
        Me.cmdImportText.Size = New System.Drawing.Size(159, 35)
        Me.cmdImportText.TabIndex = 116
        Me.cmdImportText.Text = "Import Text"
        Me.cmdImportText.ThemeColor = System.Drawing.Color.GreenYellow
        '
        'cmdCancel
        '
        Me.cmdCancel.ButtonTheme = SButton.CButton.Themes.iOffice
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(609, 352)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.ShowTextEffects = False
        Me.cmdCancel.Size = New System.Drawing.Size(159, 35)
        Me.cmdCancel.TabIndex = 117
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.ThemeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        '
        'pbDisplay
        '
        Me.pbDisplay.Location = New System.Drawing.Point(803, 75)
        Me.pbDisplay.Name = "pbDisplay"
        Me.pbDisplay.Size = New System.Drawing.Size(310, 147)
        Me.pbDisplay.TabIndex = 118
        Me.pbDisplay.TabStop = False
        '
        'cmBTraceType
        '
        Me.cmBTraceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmBTraceType.FormattingEnabled = True
        Me.cmBTraceType.Items.AddRange(New Object() {"Center line", "Outline"})
        Me.cmBTraceType.Location = New System.Drawing.Point(15, 79)
        Me.cmBTraceType.Name = "cmBTraceType"
        Me.cmBTraceType.Size = New System.Drawing.Size(140, 23)
        Me.cmBTraceType.TabIndex = 140
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(12, 53)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(155, 23)
        Me.Label1.TabIndex = 139
        Me.Label1.Text = "Trace Type                                                "
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(12, 341)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(155, 20)
        Me.Label6.TabIndex = 138
        Me.Label6.Text = "Corner threshold                                                   "
        '
        'numCornerthreshold
        '
        Me.numCornerthreshold.BackColor = System.Drawing.Color.White
        Me.numCornerthreshold.Location = New System.Drawing.Point(15, 364)
        Me.numCornerthreshold.Maximum = New Decimal(New Integer() {359, 0, 0, 0})
        Me.numCornerthreshold.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCornerthreshold.Name = "numCornerthreshold"
        Me.numCornerthreshold.Size = New System.Drawing.Size(140, 21)
        Me.numCornerthreshold.TabIndex = 137
        Me.numCornerthreshold.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numCornerthreshold.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(12, 285)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(155, 21)
        Me.Label5.TabIndex = 136
        Me.Label5.Text = "Corner surround                                           "
        '
        'numCornerSurround
        '
        Me.numCornerSurround.BackColor = System.Drawing.Color.White
        Me.numCornerSurround.Location = New System.Drawing.Point(15, 309)
        Me.numCornerSurround.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCornerSurround.Name = "numCornerSurround"
        Me.numCornerSurround.Size = New System.Drawing.Size(140, 21)
        Me.numCornerSurround.TabIndex = 135
        Me.numCornerSurround.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numCornerSurround.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(12, 230)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(155, 22)
        Me.Label2.TabIndex = 134
        Me.Label2.Text = "Line threshold                                         "
        '
        'numLineThreshold
        '
        Me.numLineThreshold.BackColor = System.Drawing.Color.White
        Me.numLineThreshold.DecimalPlaces = 1
        Me.numLineThreshold.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numLineThreshold.Location = New System.Drawing.Point(15, 255)
        Me.numLineThreshold.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numLineThreshold.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numLineThreshold.Name = "numLineThreshold"
        Me.numLineThreshold.Size = New System.Drawing.Size(140, 21)
        Me.numLineThreshold.TabIndex = 133
        Me.numLineThreshold.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numLineThreshold.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(12, 167)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(155, 23)
        Me.Label4.TabIndex = 132
        Me.Label4.Text = "Line reversion                                                 "
        '
        'numLineReversion
        '
        Me.numLineReversion.BackColor = System.Drawing.Color.White
        Me.numLineReversion.DecimalPlaces = 1
        Me.numLineReversion.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numLineReversion.Location = New System.Drawing.Point(15, 193)
        Me.numLineReversion.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numLineReversion.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numLineReversion.Name = "numLineReversion"
        Me.numLineReversion.Size = New System.Drawing.Size(140, 21)
        Me.numLineReversion.TabIndex = 131
        Me.numLineReversion.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numLineReversion.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(12, 109)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(155, 24)
        Me.Label3.TabIndex = 130
        Me.Label3.Text = "Smoothing                                          "
        '
        'numSmoothing
        '
        Me.numSmoothing.BackColor = System.Drawing.Color.White
        Me.numSmoothing.Location = New System.Drawing.Point(15, 136)
        Me.numSmoothing.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.numSmoothing.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numSmoothing.Name = "numSmoothing"
        Me.numSmoothing.Size = New System.Drawing.Size(140, 21)
        Me.numSmoothing.TabIndex = 129
        Me.numSmoothing.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numSmoothing.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'frmAddText
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(787, 403)
        Me.Controls.Add(Me.cmBTraceType)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.numCornerthreshold)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.numCornerSurround)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.numLineThreshold)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.numLineReversion)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.numSmoothing)
        Me.Controls.Add(Me.pbDisplay)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdImportText)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Preview)
        Me.Controls.Add(Me.RTB)
        Me.Controls.Add(Me.lblCurrentFont)
        Me.Controls.Add(Me.cmdChooseFont)
        Me.Controls.Add(Me.Panel2)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddText"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import Text"
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.pbDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCornerthreshold, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCornerSurround, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLineThreshold, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLineReversion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSmoothing, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel2 As Panel
    Friend WithEvents lblDescr As Label
    Friend WithEvents cmdChooseFont As SButton.CButton
    Friend WithEvents lblCurrentFont As Label
    Friend WithEvents RTB As RichTextBox
    Friend WithEvents Preview As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents WB As WebBrowser
    Friend WithEvents cmdImportText As SButton.CButton
    Friend WithEvents cmdCancel As SButton.CButton
    Friend WithEvents pbDisplay As PictureBox
    Friend WithEvents cmBTraceType As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents numCornerthreshold As NumericUpDown
    Friend WithEvents Label5 As Label
    Friend WithEvents numCornerSurround As NumericUpDown
    Friend WithEvents Label2 As Label
    Friend WithEvents numLineThreshold As NumericUpDown
    Friend WithEvents Label4 As Label
    Friend WithEvents numLineReversion As NumericUpDown
    Friend WithEvents Label3 As Label
    Friend WithEvents numSmoothing As NumericUpDown
End Class
