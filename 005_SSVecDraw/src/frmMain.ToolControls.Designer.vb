Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


    Friend WithEvents Canvas As WorkSpace
    Friend WithEvents pnlToolBar As System.Windows.Forms.Panel
    Private WithEvents RadPointer As System.Windows.Forms.RadioButton
    Private WithEvents radRectangle As System.Windows.Forms.RadioButton
    Private WithEvents RadLine As System.Windows.Forms.RadioButton
    Private WithEvents RadEllipse As System.Windows.Forms.RadioButton
    Private WithEvents RadPencil As System.Windows.Forms.RadioButton
    Private WithEvents RadPath As System.Windows.Forms.RadioButton
    Private WithEvents RadText As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txtTextFont As System.Windows.Forms.TextBox
    Friend WithEvents lblTextFont As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents cmdDelete As SButton.CButton
    Friend WithEvents cmdChooseFont As SButton.CButton
    Friend WithEvents menSaveFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menExport As System.Windows.Forms.ToolStripButton
    Friend WithEvents menJobType As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents MenLaser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menPlasma As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menPen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menMaxPower As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menLaserPasses As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtLaserPasses As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents PassesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menLaserPower As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents cmbZMoves As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents txtZDistance As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menSafeZ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtSafeZ As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menPressHeight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtPressHeight As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents MmToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButton2 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents txtFeedRate As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents menPierceTime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtPierceTime As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents SecondsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menAfterArcDelay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtAfterArcDelay As System.Windows.Forms.ToolStripTextBox

#End Region

End Class
