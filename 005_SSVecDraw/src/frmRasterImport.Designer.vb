<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRasterImport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRasterImport))
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblDescr = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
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
        Me.cmdUpdate = New SButton.CButton()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cmdZoomOut = New System.Windows.Forms.Button()
        Me.cmdZoomIn = New System.Windows.Forms.Button()
        Me.WB = New System.Windows.Forms.WebBrowser()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.cmdImport = New SButton.CButton()
        Me.cmdCancel = New SButton.CButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmBTraceType = New System.Windows.Forms.ComboBox()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.numCornerthreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCornerSurround, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLineThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLineReversion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSmoothing, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.Controls.Add(Me.lblDescr)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(815, 40)
        Me.Panel2.TabIndex = 108
        '
        'lblDescr
        '
        Me.lblDescr.BackColor = System.Drawing.Color.Transparent
        Me.lblDescr.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescr.ForeColor = System.Drawing.Color.Navy
        Me.lblDescr.Location = New System.Drawing.Point(13, 12)
        Me.lblDescr.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDescr.Name = "lblDescr"
        Me.lblDescr.Size = New System.Drawing.Size(656, 23)
        Me.lblDescr.TabIndex = 28
        Me.lblDescr.Text = "Import a pixel based raster image to add to your canvas as a vector image."
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.cmBTraceType)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.numCornerthreshold)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.numCornerSurround)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.numLineThreshold)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.numLineReversion)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.numSmoothing)
        Me.Panel1.Controls.Add(Me.cmdUpdate)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 40)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(187, 506)
        Me.Panel1.TabIndex = 109
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(13, 380)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(155, 20)
        Me.Label6.TabIndex = 126
        Me.Label6.Text = "Corner threshold                                                   "
        '
        'numCornerthreshold
        '
        Me.numCornerthreshold.BackColor = System.Drawing.Color.White
        Me.numCornerthreshold.Location = New System.Drawing.Point(16, 403)
        Me.numCornerthreshold.Maximum = New Decimal(New Integer() {359, 0, 0, 0})
        Me.numCornerthreshold.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCornerthreshold.Name = "numCornerthreshold"
        Me.numCornerthreshold.Size = New System.Drawing.Size(140, 21)
        Me.numCornerthreshold.TabIndex = 125
        Me.numCornerthreshold.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numCornerthreshold.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(13, 306)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(155, 21)
        Me.Label5.TabIndex = 124
        Me.Label5.Text = "Corner surround                                           "
        '
        'numCornerSurround
        '
        Me.numCornerSurround.BackColor = System.Drawing.Color.White
        Me.numCornerSurround.Location = New System.Drawing.Point(16, 330)
        Me.numCornerSurround.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCornerSurround.Name = "numCornerSurround"
        Me.numCornerSurround.Size = New System.Drawing.Size(140, 21)
        Me.numCornerSurround.TabIndex = 123
        Me.numCornerSurround.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numCornerSurround.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(13, 232)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(155, 22)
        Me.Label2.TabIndex = 122
        Me.Label2.Text = "Line threshold                                         "
        '
        'numLineThreshold
        '
        Me.numLineThreshold.BackColor = System.Drawing.Color.White
        Me.numLineThreshold.DecimalPlaces = 1
        Me.numLineThreshold.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numLineThreshold.Location = New System.Drawing.Point(16, 257)
        Me.numLineThreshold.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numLineThreshold.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numLineThreshold.Name = "numLineThreshold"
        Me.numLineThreshold.Size = New System.Drawing.Size(140, 21)
        Me.numLineThreshold.TabIndex = 121
        Me.numLineThreshold.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numLineThreshold.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(13, 158)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(155, 23)
        Me.Label4.TabIndex = 120
        Me.Label4.Text = "Line reversion                                                 "
        '
        'numLineReversion
        '
        Me.numLineReversion.BackColor = System.Drawing.Color.White
        Me.numLineReversion.DecimalPlaces = 1
        Me.numLineReversion.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numLineReversion.Location = New System.Drawing.Point(16, 184)
        Me.numLineReversion.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numLineReversion.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numLineReversion.Name = "numLineReversion"
        Me.numLineReversion.Size = New System.Drawing.Size(140, 21)
        Me.numLineReversion.TabIndex = 119
        Me.numLineReversion.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numLineReversion.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(13, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(155, 24)
        Me.Label3.TabIndex = 118
        Me.Label3.Text = "Smoothing                                          "
        '
        'numSmoothing
        '
        Me.numSmoothing.BackColor = System.Drawing.Color.White
        Me.numSmoothing.Location = New System.Drawing.Point(16, 111)
        Me.numSmoothing.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.numSmoothing.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numSmoothing.Name = "numSmoothing"
        Me.numSmoothing.Size = New System.Drawing.Size(140, 21)
        Me.numSmoothing.TabIndex = 116
        Me.numSmoothing.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numSmoothing.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cmdUpdate
        '
        Me.cmdUpdate.ButtonTheme = SButton.CButton.Themes.White
        Me.cmdUpdate.Location = New System.Drawing.Point(13, 457)
        Me.cmdUpdate.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.ShowTextEffects = False
        Me.cmdUpdate.Size = New System.Drawing.Size(155, 39)
        Me.cmdUpdate.TabIndex = 114
        Me.cmdUpdate.Text = "Update"
        Me.cmdUpdate.ThemeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.cmdZoomOut)
        Me.Panel3.Controls.Add(Me.cmdZoomIn)
        Me.Panel3.Controls.Add(Me.WB)
        Me.Panel3.Location = New System.Drawing.Point(194, 46)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(614, 458)
        Me.Panel3.TabIndex = 110
        '
        'cmdZoomOut
        '
        Me.cmdZoomOut.Image = CType(resources.GetObject("cmdZoomOut.Image"), System.Drawing.Image)
        Me.cmdZoomOut.Location = New System.Drawing.Point(551, 47)
        Me.cmdZoomOut.Name = "cmdZoomOut"
        Me.cmdZoomOut.Size = New System.Drawing.Size(38, 38)
        Me.cmdZoomOut.TabIndex = 117
        Me.cmdZoomOut.UseVisualStyleBackColor = True
        '
        'cmdZoomIn
        '
        Me.cmdZoomIn.Image = CType(resources.GetObject("cmdZoomIn.Image"), System.Drawing.Image)
        Me.cmdZoomIn.Location = New System.Drawing.Point(551, 3)
        Me.cmdZoomIn.Name = "cmdZoomIn"
        Me.cmdZoomIn.Size = New System.Drawing.Size(38, 38)
        Me.cmdZoomIn.TabIndex = 116
        Me.cmdZoomIn.UseVisualStyleBackColor = True
        '
        'WB
        '
        Me.WB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WB.IsWebBrowserContextMenuEnabled = False
        Me.WB.Location = New System.Drawing.Point(0, 0)
        Me.WB.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.WB.MinimumSize = New System.Drawing.Size(23, 23)
        Me.WB.Name = "WB"
        Me.WB.Size = New System.Drawing.Size(612, 456)
        Me.WB.TabIndex = 0
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.Navy
        Me.lblStatus.Location = New System.Drawing.Point(195, 514)
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(291, 22)
        Me.lblStatus.TabIndex = 114
        Me.lblStatus.Text = "Idle."
        '
        'cmdImport
        '
        Me.cmdImport.ButtonTheme = SButton.CButton.Themes.White
        Me.cmdImport.Location = New System.Drawing.Point(550, 510)
        Me.cmdImport.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.ShowTextEffects = False
        Me.cmdImport.Size = New System.Drawing.Size(120, 30)
        Me.cmdImport.TabIndex = 113
        Me.cmdImport.Text = "Import"
        Me.cmdImport.ThemeColor = System.Drawing.Color.PaleGreen
        '
        'cmdCancel
        '
        Me.cmdCancel.ButtonTheme = SButton.CButton.Themes.White
        Me.cmdCancel.Location = New System.Drawing.Point(687, 510)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.ShowTextEffects = False
        Me.cmdCancel.Size = New System.Drawing.Size(120, 30)
        Me.cmdCancel.TabIndex = 112
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.ThemeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(13, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(155, 23)
        Me.Label1.TabIndex = 127
        Me.Label1.Text = "Trace Type                                                "
        '
        'cmBTraceType
        '
        Me.cmBTraceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmBTraceType.FormattingEnabled = True
        Me.cmBTraceType.Items.AddRange(New Object() {"Center line", "Outline"})
        Me.cmBTraceType.Location = New System.Drawing.Point(16, 36)
        Me.cmBTraceType.Name = "cmBTraceType"
        Me.cmBTraceType.Size = New System.Drawing.Size(140, 23)
        Me.cmBTraceType.TabIndex = 128
        '
        'frmRasterImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(815, 546)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.cmdImport)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRasterImport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Pixel image Import"
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.numCornerthreshold, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCornerSurround, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLineThreshold, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLineReversion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSmoothing, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblDescr As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents WB As System.Windows.Forms.WebBrowser
    Friend WithEvents cmdImport As SButton.CButton
    Friend WithEvents cmdCancel As SButton.CButton
    Friend WithEvents cmdUpdate As SButton.CButton
    Friend WithEvents numSmoothing As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents numLineReversion As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numLineThreshold As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents numCornerSurround As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents numCornerthreshold As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdZoomOut As System.Windows.Forms.Button
    Friend WithEvents cmdZoomIn As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmBTraceType As ComboBox
End Class
