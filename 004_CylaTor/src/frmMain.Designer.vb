<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
		Me.pnlMain = New System.Windows.Forms.Panel()
		Me.pnlUpdate = New System.Windows.Forms.Panel()
		Me.lblResponse = New System.Windows.Forms.Label()
		Me.cmdCancel = New SButton.CButton()
		Me.PB = New System.Windows.Forms.ProgressBar()
		Me.tmrSplash = New System.Windows.Forms.Timer(Me.components)
		Me.tmrTimeout = New System.Windows.Forms.Timer(Me.components)
		Me.pnlMain.SuspendLayout
		Me.pnlUpdate.SuspendLayout
		Me.SuspendLayout
		'
		'pnlMain
		'
		Me.pnlMain.BackgroundImage = CType(resources.GetObject("pnlMain.BackgroundImage"),System.Drawing.Image)
		Me.pnlMain.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
		Me.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pnlMain.Controls.Add(Me.pnlUpdate)
		Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlMain.Location = New System.Drawing.Point(0, 0)
		Me.pnlMain.Name = "pnlMain"
		Me.pnlMain.Size = New System.Drawing.Size(485, 282)
		Me.pnlMain.TabIndex = 0
		'
		'pnlUpdate
		'
		Me.pnlUpdate.BackColor = System.Drawing.Color.FromArgb(CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer))
		Me.pnlUpdate.Controls.Add(Me.lblResponse)
		Me.pnlUpdate.Controls.Add(Me.cmdCancel)
		Me.pnlUpdate.Controls.Add(Me.PB)
		Me.pnlUpdate.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.pnlUpdate.Location = New System.Drawing.Point(0, 164)
		Me.pnlUpdate.Name = "pnlUpdate"
		Me.pnlUpdate.Size = New System.Drawing.Size(483, 116)
		Me.pnlUpdate.TabIndex = 24
		'
		'lblResponse
		'
		Me.lblResponse.Font = New System.Drawing.Font("Arial", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lblResponse.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
		Me.lblResponse.Location = New System.Drawing.Point(36, 9)
		Me.lblResponse.Name = "lblResponse"
		Me.lblResponse.Size = New System.Drawing.Size(409, 34)
		Me.lblResponse.TabIndex = 4
		Me.lblResponse.Text = "Checking for Updates..."
		Me.lblResponse.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'cmdCancel
		'
		Me.cmdCancel.ButtonTheme = SButton.CButton.Themes.dark_theme
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmdCancel.Location = New System.Drawing.Point(176, 75)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(128, 26)
		Me.cmdCancel.TabIndex = 1
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.ThemeColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
		'
		'PB
		'
		Me.PB.Location = New System.Drawing.Point(14, 46)
		Me.PB.Name = "PB"
		Me.PB.Size = New System.Drawing.Size(456, 21)
		Me.PB.TabIndex = 0
		'
		'tmrSplash
		'
		Me.tmrSplash.Interval = 1500
		'
		'tmrTimeout
		'
		Me.tmrTimeout.Interval = 15000
		'
		'frmMain
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96!, 96!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.Color.White
		Me.ClientSize = New System.Drawing.Size(485, 282)
		Me.ControlBox = false
		Me.Controls.Add(Me.pnlMain)
		Me.Font = New System.Drawing.Font("Arial", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "frmMain"
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "SELRODEX Commander"
		Me.pnlMain.ResumeLayout(false)
		Me.pnlUpdate.ResumeLayout(false)
		Me.ResumeLayout(false)

End Sub
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlUpdate As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As SButton.CButton
    Friend WithEvents PB As System.Windows.Forms.ProgressBar
    Friend WithEvents lblResponse As System.Windows.Forms.Label
    Friend WithEvents tmrSplash As System.Windows.Forms.Timer
    Friend WithEvents tmrTimeout As System.Windows.Forms.Timer

End Class
