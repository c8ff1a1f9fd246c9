Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        ToolStrip1 = New ToolStrip
        menSaveFile = New ToolStripButton
        menLoad = New ToolStripButton
        ToolStripSeparator2 = New ToolStripSeparator
        menJobType = New ToolStripDropDownButton
        MenLaser = New ToolStripMenuItem
        menMaxPower = New ToolStripMenuItem
        menLaserPower = New ToolStripTextBox
        menLaserPasses = New ToolStripMenuItem
        txtLaserPasses = New ToolStripTextBox
        PassesToolStripMenuItem = New ToolStripMenuItem
        cmbZMoves = New ToolStripComboBox
        txtZDistance = New ToolStripTextBox
        ToolStripMenuItem1 = New ToolStripMenuItem
        menPlasma = New ToolStripMenuItem
        menSafeZPlasma = New ToolStripMenuItem
        txtSafeZPlasma = New ToolStripTextBox
        MmToolStripMenuItem4 = New ToolStripMenuItem
        menPierceTime = New ToolStripMenuItem
        txtPierceTime = New ToolStripTextBox
        SecondsToolStripMenuItem = New ToolStripMenuItem
        CutHeightToolStripMenuItem = New ToolStripMenuItem
        txtStartArcHeight = New ToolStripTextBox
        MmToolStripMenuItem5 = New ToolStripMenuItem
        menAfterArcDelay = New ToolStripMenuItem
        txtAfterArcDelay = New ToolStripTextBox
        SecondsToolStripMenuItem1 = New ToolStripMenuItem
        menBeforeArcDelay = New ToolStripMenuItem
        txtBeforeArcDelay = New ToolStripTextBox
        SecondsToolStripMenuItem2 = New ToolStripMenuItem
        menPen = New ToolStripMenuItem
        menSafeZ = New ToolStripMenuItem
        txtSafeZ = New ToolStripTextBox
        ToolStripMenuItem2 = New ToolStripMenuItem
        menPressHeight = New ToolStripMenuItem
        txtPressHeight = New ToolStripTextBox
        MmToolStripMenuItem2 = New ToolStripMenuItem
        menStock = New ToolStripDropDownButton
        WidthToolStripMenuItem = New ToolStripMenuItem
        menJobWidth = New ToolStripTextBox
        MmToolStripMenuItem = New ToolStripMenuItem
        HeightToolStripMenuItem = New ToolStripMenuItem
        menJobHeight = New ToolStripTextBox
        MmToolStripMenuItem1 = New ToolStripMenuItem
        ToolStripSeparator1 = New ToolStripSeparator
        menHelp = New ToolStripButton
        ToolStripSeparator3 = New ToolStripSeparator
        menZoomOut = New ToolStripButton
        menZoomIn = New ToolStripButton
        lblZoom = New ToolStripLabel
        ToolStripSeparator6 = New ToolStripSeparator
        menGrid = New ToolStripDropDownButton
        menEnableGrid = New ToolStripMenuItem
        menGridSize = New ToolStripMenuItem
        txtGridSize = New ToolStripTextBox
        MmToolStripMenuItem3 = New ToolStripMenuItem
        ToolStripDropDownButton2 = New ToolStripDropDownButton
        txtFeedRate = New ToolStripTextBox
        MmmToolStripMenuItem = New ToolStripMenuItem
        ToolStripSeparator9 = New ToolStripSeparator
        menExport = New ToolStripButton
        StatusStrip1 = New StatusStrip
        lblStatus = New ToolStripStatusLabel
        lblSpring = New ToolStripStatusLabel
        ToolStripStatusLabel2 = New ToolStripStatusLabel
        lblMousePos = New ToolStripStatusLabel
        pbMain = New PictureBox
        pnlCornerRad = New Panel
        Label17 = New Label
        Label10 = New Label
        numCornerRadY = New NumericUpDown
        Label6 = New Label
        lblCornerRad = New Label
        numCornerRadX = New NumericUpDown
        lblCornerMM = New Label
        numHeight = New NumericUpDown
        Label8 = New Label
        numWidth = New NumericUpDown
        Label11 = New Label
        Label4 = New Label
        numY = New NumericUpDown
        Label5 = New Label
        Label3 = New Label
        numX = New NumericUpDown
        Label2 = New Label
        pnlLocationSelect = New Panel
        RadCentre = New RadioButton
        RadBottomRight = New RadioButton
        RadBottomLeft = New RadioButton
        RadTopRight = New RadioButton
        RadTopLeft = New RadioButton
        Label1 = New Label
        pnlHoldProperties = New Panel
        Panel3 = New Panel
        txtShapeName = New TextBox
        Label7 = New Label
        cmdToFront = New SButton.CButton
        cmdToBack = New SButton.CButton
        pnlLocation = New Panel
        cmdDuplicate = New SButton.CButton
        cmdDelete = New SButton.CButton
        pnlSize = New Panel
        Label12 = New Label
        Label13 = New Label
        Label18 = New Label
        Panel2 = New Panel
        cmdChooseFont = New SButton.CButton
        txtTextFont = New TextBox
        lblTextFont = New Label
        Label19 = New Label
        pnlToolBar = New Panel
        RadPointer = New RadioButton
        radRectangle = New RadioButton
        RadLine = New RadioButton
        RadEllipse = New RadioButton
        RadPencil = New RadioButton
        RadPath = New RadioButton
        RadText = New RadioButton
        TCMain = New TabControl
        TabPage1 = New TabPage
        TabPage2 = New TabPage
        lstShapes = New ListView
        ColumnHeader1 = CType(New ColumnHeader, ColumnHeader)
        ImListForLV = New ImageList(components)
        Panel1 = New Panel
        cmdToFront2 = New SButton.CButton
        cmdDelete2 = New SButton.CButton
        cmdToBack2 = New SButton.CButton
        cmdDuplicate2 = New SButton.CButton
        Canvas = New WorkSpace
        ToolStrip1.SuspendLayout()
        StatusStrip1.SuspendLayout()
        CType(pbMain, ComponentModel.ISupportInitialize).BeginInit()
        pnlCornerRad.SuspendLayout()
        CType(numCornerRadY, ComponentModel.ISupportInitialize).BeginInit()
        CType(numCornerRadX, ComponentModel.ISupportInitialize).BeginInit()
        CType(numHeight, ComponentModel.ISupportInitialize).BeginInit()
        CType(numWidth, ComponentModel.ISupportInitialize).BeginInit()
        CType(numY, ComponentModel.ISupportInitialize).BeginInit()
        CType(numX, ComponentModel.ISupportInitialize).BeginInit()
        pnlLocationSelect.SuspendLayout()
        pnlHoldProperties.SuspendLayout()
        Panel3.SuspendLayout()
        pnlLocation.SuspendLayout()
        pnlSize.SuspendLayout()
        Panel2.SuspendLayout()
        pnlToolBar.SuspendLayout()
        TCMain.SuspendLayout()
        TabPage1.SuspendLayout()
        TabPage2.SuspendLayout()
        Panel1.SuspendLayout()
        SuspendLayout()
        ' 
        ' ToolStrip1
        ' 
        ToolStrip1.BackgroundImage = CType(resources.GetObject("ToolStrip1.BackgroundImage"), Image)
        ToolStrip1.Font = New Font("Arial", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        ToolStrip1.GripMargin = New Padding(0)
        ToolStrip1.ImageScalingSize = New Size(24, 24)
        ToolStrip1.Items.AddRange(New ToolStripItem() {menSaveFile, menLoad, ToolStripSeparator2, menJobType, menStock, ToolStripSeparator1, menHelp, ToolStripSeparator3, menZoomOut, menZoomIn, lblZoom, ToolStripSeparator6, menGrid, ToolStripDropDownButton2, ToolStripSeparator9, menExport})
        ToolStrip1.Location = New Point(0, 0)
        ToolStrip1.Margin = New Padding(2)
        ToolStrip1.Name = "ToolStrip1"
        ToolStrip1.Padding = New Padding(2)
        ToolStrip1.Size = New Size(922, 35)
        ToolStrip1.TabIndex = 0
        ToolStrip1.Text = "ToolStrip1"
        ' 
        ' menSaveFile
        ' 
        menSaveFile.Image = CType(resources.GetObject("menSaveFile.Image"), Image)
        menSaveFile.ImageTransparentColor = Color.Magenta
        menSaveFile.Name = "menSaveFile"
        menSaveFile.Size = New Size(61, 28)
        menSaveFile.Text = "Save"
        ' 
        ' menLoad
        ' 
        menLoad.Image = CType(resources.GetObject("menLoad.Image"), Image)
        menLoad.ImageTransparentColor = Color.Magenta
        menLoad.Name = "menLoad"
        menLoad.Size = New Size(72, 28)
        menLoad.Text = "Import"
        ' 
        ' ToolStripSeparator2
        ' 
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New Size(6, 31)
        ' 
        ' menJobType
        ' 
        menJobType.DropDownItems.AddRange(New ToolStripItem() {MenLaser, menPlasma, menPen})
        menJobType.Font = New Font("Arial", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        menJobType.Image = CType(resources.GetObject("menJobType.Image"), Image)
        menJobType.ImageTransparentColor = Color.Magenta
        menJobType.Name = "menJobType"
        menJobType.Size = New Size(80, 28)
        menJobType.Text = "Laser"
        ' 
        ' MenLaser
        ' 
        MenLaser.DropDownItems.AddRange(New ToolStripItem() {menMaxPower, menLaserPasses})
        MenLaser.Image = CType(resources.GetObject("MenLaser.Image"), Image)
        MenLaser.Name = "MenLaser"
        MenLaser.Size = New Size(146, 22)
        MenLaser.Text = "Laser"
        ' 
        ' menMaxPower
        ' 
        menMaxPower.DropDownItems.AddRange(New ToolStripItem() {menLaserPower})
        menMaxPower.Name = "menMaxPower"
        menMaxPower.Size = New Size(188, 22)
        menMaxPower.Text = "Output Power"
        ' 
        ' menLaserPower
        ' 
        menLaserPower.BorderStyle = BorderStyle.FixedSingle
        menLaserPower.Font = New Font("Segoe UI", 9F)
        menLaserPower.Name = "menLaserPower"
        menLaserPower.Size = New Size(100, 23)
        menLaserPower.Text = "255"
        ' 
        ' menLaserPasses
        ' 
        menLaserPasses.DropDownItems.AddRange(New ToolStripItem() {txtLaserPasses, PassesToolStripMenuItem, cmbZMoves, txtZDistance, ToolStripMenuItem1})
        menLaserPasses.Name = "menLaserPasses"
        menLaserPasses.Size = New Size(188, 22)
        menLaserPasses.Text = "Number of passes"
        ' 
        ' txtLaserPasses
        ' 
        txtLaserPasses.BorderStyle = BorderStyle.FixedSingle
        txtLaserPasses.Font = New Font("Segoe UI", 9F)
        txtLaserPasses.Name = "txtLaserPasses"
        txtLaserPasses.Size = New Size(100, 23)
        txtLaserPasses.Tag = "0"
        txtLaserPasses.Text = "1"
        ' 
        ' PassesToolStripMenuItem
        ' 
        PassesToolStripMenuItem.Name = "PassesToolStripMenuItem"
        PassesToolStripMenuItem.Size = New Size(181, 22)
        PassesToolStripMenuItem.Text = "pass(es)"
        ' 
        ' cmbZMoves
        ' 
        cmbZMoves.DropDownStyle = ComboBoxStyle.DropDownList
        cmbZMoves.Enabled = False
        cmbZMoves.Items.AddRange(New Object() {"Same Z", "Lower Z", "Raise Z"})
        cmbZMoves.Name = "cmbZMoves"
        cmbZMoves.Size = New Size(121, 23)
        ' 
        ' txtZDistance
        ' 
        txtZDistance.BorderStyle = BorderStyle.FixedSingle
        txtZDistance.Enabled = False
        txtZDistance.Font = New Font("Segoe UI", 9F)
        txtZDistance.Name = "txtZDistance"
        txtZDistance.Size = New Size(100, 23)
        txtZDistance.Text = "1"
        ' 
        ' ToolStripMenuItem1
        ' 
        ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        ToolStripMenuItem1.Size = New Size(181, 22)
        ToolStripMenuItem1.Text = "mm per pass"
        ' 
        ' menPlasma
        ' 
        menPlasma.DropDownItems.AddRange(New ToolStripItem() {menSafeZPlasma, menPierceTime, CutHeightToolStripMenuItem, menAfterArcDelay, menBeforeArcDelay})
        menPlasma.Image = CType(resources.GetObject("menPlasma.Image"), Image)
        menPlasma.Name = "menPlasma"
        menPlasma.Size = New Size(146, 22)
        menPlasma.Text = "Plasma"
        ' 
        ' menSafeZPlasma
        ' 
        menSafeZPlasma.DropDownItems.AddRange(New ToolStripItem() {txtSafeZPlasma, MmToolStripMenuItem4})
        menSafeZPlasma.Name = "menSafeZPlasma"
        menSafeZPlasma.Size = New Size(183, 22)
        menSafeZPlasma.Text = "Safe Z height"
        ' 
        ' txtSafeZPlasma
        ' 
        txtSafeZPlasma.BorderStyle = BorderStyle.FixedSingle
        txtSafeZPlasma.Font = New Font("Segoe UI", 9F)
        txtSafeZPlasma.Name = "txtSafeZPlasma"
        txtSafeZPlasma.Size = New Size(100, 23)
        txtSafeZPlasma.Text = "1"
        ' 
        ' MmToolStripMenuItem4
        ' 
        MmToolStripMenuItem4.Name = "MmToolStripMenuItem4"
        MmToolStripMenuItem4.Size = New Size(160, 22)
        MmToolStripMenuItem4.Text = "mm"
        ' 
        ' menPierceTime
        ' 
        menPierceTime.DropDownItems.AddRange(New ToolStripItem() {txtPierceTime, SecondsToolStripMenuItem})
        menPierceTime.Name = "menPierceTime"
        menPierceTime.Size = New Size(183, 22)
        menPierceTime.Text = "Pierce Time"
        ' 
        ' txtPierceTime
        ' 
        txtPierceTime.BorderStyle = BorderStyle.FixedSingle
        txtPierceTime.Font = New Font("Segoe UI", 9F)
        txtPierceTime.Name = "txtPierceTime"
        txtPierceTime.Size = New Size(100, 23)
        txtPierceTime.Text = "1"
        ' 
        ' SecondsToolStripMenuItem
        ' 
        SecondsToolStripMenuItem.Name = "SecondsToolStripMenuItem"
        SecondsToolStripMenuItem.Size = New Size(160, 22)
        SecondsToolStripMenuItem.Text = "Seconds"
        ' 
        ' CutHeightToolStripMenuItem
        ' 
        CutHeightToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {txtStartArcHeight, MmToolStripMenuItem5})
        CutHeightToolStripMenuItem.Name = "CutHeightToolStripMenuItem"
        CutHeightToolStripMenuItem.Size = New Size(183, 22)
        CutHeightToolStripMenuItem.Text = "Arc Start Height"
        ' 
        ' txtStartArcHeight
        ' 
        txtStartArcHeight.BorderStyle = BorderStyle.FixedSingle
        txtStartArcHeight.Font = New Font("Segoe UI", 9F)
        txtStartArcHeight.Name = "txtStartArcHeight"
        txtStartArcHeight.Size = New Size(100, 23)
        txtStartArcHeight.Text = "5"
        ' 
        ' MmToolStripMenuItem5
        ' 
        MmToolStripMenuItem5.Name = "MmToolStripMenuItem5"
        MmToolStripMenuItem5.Size = New Size(160, 22)
        MmToolStripMenuItem5.Text = "mm"
        ' 
        ' menAfterArcDelay
        ' 
        menAfterArcDelay.DropDownItems.AddRange(New ToolStripItem() {txtAfterArcDelay, SecondsToolStripMenuItem1})
        menAfterArcDelay.Name = "menAfterArcDelay"
        menAfterArcDelay.Size = New Size(183, 22)
        menAfterArcDelay.Text = "After Arc Delay"
        ' 
        ' txtAfterArcDelay
        ' 
        txtAfterArcDelay.BorderStyle = BorderStyle.FixedSingle
        txtAfterArcDelay.Font = New Font("Segoe UI", 9F)
        txtAfterArcDelay.Name = "txtAfterArcDelay"
        txtAfterArcDelay.Size = New Size(100, 23)
        txtAfterArcDelay.Text = "1"
        ' 
        ' SecondsToolStripMenuItem1
        ' 
        SecondsToolStripMenuItem1.Name = "SecondsToolStripMenuItem1"
        SecondsToolStripMenuItem1.Size = New Size(160, 22)
        SecondsToolStripMenuItem1.Text = "Seconds"
        ' 
        ' menBeforeArcDelay
        ' 
        menBeforeArcDelay.DropDownItems.AddRange(New ToolStripItem() {txtBeforeArcDelay, SecondsToolStripMenuItem2})
        menBeforeArcDelay.Name = "menBeforeArcDelay"
        menBeforeArcDelay.Size = New Size(183, 22)
        menBeforeArcDelay.Text = "Before Arc Delay"
        ' 
        ' txtBeforeArcDelay
        ' 
        txtBeforeArcDelay.BorderStyle = BorderStyle.FixedSingle
        txtBeforeArcDelay.Font = New Font("Segoe UI", 9F)
        txtBeforeArcDelay.Name = "txtBeforeArcDelay"
        txtBeforeArcDelay.Size = New Size(100, 23)
        txtBeforeArcDelay.Text = "1"
        ' 
        ' SecondsToolStripMenuItem2
        ' 
        SecondsToolStripMenuItem2.Name = "SecondsToolStripMenuItem2"
        SecondsToolStripMenuItem2.Size = New Size(160, 22)
        SecondsToolStripMenuItem2.Text = "Seconds"
        ' 
        ' menPen
        ' 
        menPen.DropDownItems.AddRange(New ToolStripItem() {menSafeZ, menPressHeight})
        menPen.Image = CType(resources.GetObject("menPen.Image"), Image)
        menPen.Name = "menPen"
        menPen.Size = New Size(146, 22)
        menPen.Text = "Pen / Knife"
        ' 
        ' menSafeZ
        ' 
        menSafeZ.DropDownItems.AddRange(New ToolStripItem() {txtSafeZ, ToolStripMenuItem2})
        menSafeZ.Name = "menSafeZ"
        menSafeZ.Size = New Size(160, 22)
        menSafeZ.Text = "Safe Z height"
        ' 
        ' txtSafeZ
        ' 
        txtSafeZ.BorderStyle = BorderStyle.FixedSingle
        txtSafeZ.Font = New Font("Segoe UI", 9F)
        txtSafeZ.Name = "txtSafeZ"
        txtSafeZ.Size = New Size(100, 23)
        txtSafeZ.Text = "1"
        ' 
        ' ToolStripMenuItem2
        ' 
        ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        ToolStripMenuItem2.Size = New Size(160, 22)
        ToolStripMenuItem2.Text = "mm"
        ' 
        ' menPressHeight
        ' 
        menPressHeight.DropDownItems.AddRange(New ToolStripItem() {txtPressHeight, MmToolStripMenuItem2})
        menPressHeight.Name = "menPressHeight"
        menPressHeight.Size = New Size(160, 22)
        menPressHeight.Text = "Press height"
        ' 
        ' txtPressHeight
        ' 
        txtPressHeight.BorderStyle = BorderStyle.FixedSingle
        txtPressHeight.Font = New Font("Segoe UI", 9F)
        txtPressHeight.Name = "txtPressHeight"
        txtPressHeight.Size = New Size(100, 23)
        txtPressHeight.Text = "0.1"
        ' 
        ' MmToolStripMenuItem2
        ' 
        MmToolStripMenuItem2.Name = "MmToolStripMenuItem2"
        MmToolStripMenuItem2.Size = New Size(160, 22)
        MmToolStripMenuItem2.Text = "mm"
        ' 
        ' menStock
        ' 
        menStock.DropDownItems.AddRange(New ToolStripItem() {WidthToolStripMenuItem, HeightToolStripMenuItem})
        menStock.Image = CType(resources.GetObject("menStock.Image"), Image)
        menStock.ImageTransparentColor = Color.Magenta
        menStock.Name = "menStock"
        menStock.Size = New Size(150, 28)
        menStock.Text = "Stock (500x400mm)"
        ' 
        ' WidthToolStripMenuItem
        ' 
        WidthToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {menJobWidth, MmToolStripMenuItem})
        WidthToolStripMenuItem.Name = "WidthToolStripMenuItem"
        WidthToolStripMenuItem.Size = New Size(109, 22)
        WidthToolStripMenuItem.Text = "Width"
        ' 
        ' menJobWidth
        ' 
        menJobWidth.BorderStyle = BorderStyle.FixedSingle
        menJobWidth.Font = New Font("Segoe UI", 9F)
        menJobWidth.Name = "menJobWidth"
        menJobWidth.Size = New Size(100, 23)
        menJobWidth.Tag = ""
        menJobWidth.Text = "500"
        ' 
        ' MmToolStripMenuItem
        ' 
        MmToolStripMenuItem.Name = "MmToolStripMenuItem"
        MmToolStripMenuItem.Size = New Size(160, 22)
        MmToolStripMenuItem.Text = "mm"
        ' 
        ' HeightToolStripMenuItem
        ' 
        HeightToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {menJobHeight, MmToolStripMenuItem1})
        HeightToolStripMenuItem.Name = "HeightToolStripMenuItem"
        HeightToolStripMenuItem.Size = New Size(109, 22)
        HeightToolStripMenuItem.Text = "Height"
        ' 
        ' menJobHeight
        ' 
        menJobHeight.BorderStyle = BorderStyle.FixedSingle
        menJobHeight.Font = New Font("Segoe UI", 9F)
        menJobHeight.Name = "menJobHeight"
        menJobHeight.Size = New Size(100, 23)
        menJobHeight.Tag = ""
        menJobHeight.Text = "400"
        ' 
        ' MmToolStripMenuItem1
        ' 
        MmToolStripMenuItem1.Name = "MmToolStripMenuItem1"
        MmToolStripMenuItem1.Size = New Size(160, 22)
        MmToolStripMenuItem1.Text = "mm"
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(6, 31)
        ' 
        ' menHelp
        ' 
        menHelp.Alignment = ToolStripItemAlignment.Right
        menHelp.Image = CType(resources.GetObject("menHelp.Image"), Image)
        menHelp.ImageTransparentColor = Color.Magenta
        menHelp.Name = "menHelp"
        menHelp.RightToLeft = RightToLeft.No
        menHelp.Size = New Size(59, 28)
        menHelp.Text = "Help"
        ' 
        ' ToolStripSeparator3
        ' 
        ToolStripSeparator3.Alignment = ToolStripItemAlignment.Right
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New Size(6, 31)
        ' 
        ' menZoomOut
        ' 
        menZoomOut.Alignment = ToolStripItemAlignment.Right
        menZoomOut.DisplayStyle = ToolStripItemDisplayStyle.Image
        menZoomOut.Image = CType(resources.GetObject("menZoomOut.Image"), Image)
        menZoomOut.ImageTransparentColor = Color.Magenta
        menZoomOut.Name = "menZoomOut"
        menZoomOut.Size = New Size(28, 28)
        menZoomOut.Text = "Zoom Out"
        ' 
        ' menZoomIn
        ' 
        menZoomIn.Alignment = ToolStripItemAlignment.Right
        menZoomIn.DisplayStyle = ToolStripItemDisplayStyle.Image
        menZoomIn.Image = CType(resources.GetObject("menZoomIn.Image"), Image)
        menZoomIn.ImageTransparentColor = Color.Magenta
        menZoomIn.Name = "menZoomIn"
        menZoomIn.Size = New Size(28, 28)
        menZoomIn.Text = "Zoom In"
        ' 
        ' lblZoom
        ' 
        lblZoom.Alignment = ToolStripItemAlignment.Right
        lblZoom.Name = "lblZoom"
        lblZoom.Size = New Size(72, 28)
        lblZoom.Text = "Zoom: 100%"
        ' 
        ' ToolStripSeparator6
        ' 
        ToolStripSeparator6.Alignment = ToolStripItemAlignment.Right
        ToolStripSeparator6.Name = "ToolStripSeparator6"
        ToolStripSeparator6.Size = New Size(6, 31)
        ' 
        ' menGrid
        ' 
        menGrid.Alignment = ToolStripItemAlignment.Right
        menGrid.DropDownItems.AddRange(New ToolStripItem() {menEnableGrid, menGridSize})
        menGrid.Image = CType(resources.GetObject("menGrid.Image"), Image)
        menGrid.ImageTransparentColor = Color.Magenta
        menGrid.Name = "menGrid"
        menGrid.Size = New Size(67, 28)
        menGrid.Text = "Grid"
        ' 
        ' menEnableGrid
        ' 
        menEnableGrid.Checked = True
        menEnableGrid.CheckState = CheckState.Checked
        menEnableGrid.Name = "menEnableGrid"
        menEnableGrid.Size = New Size(123, 22)
        menEnableGrid.Text = "Enabled"
        ' 
        ' menGridSize
        ' 
        menGridSize.DropDownItems.AddRange(New ToolStripItem() {txtGridSize, MmToolStripMenuItem3})
        menGridSize.Name = "menGridSize"
        menGridSize.Size = New Size(123, 22)
        menGridSize.Text = "Grid Size"
        ' 
        ' txtGridSize
        ' 
        txtGridSize.BorderStyle = BorderStyle.FixedSingle
        txtGridSize.Font = New Font("Segoe UI", 9F)
        txtGridSize.Name = "txtGridSize"
        txtGridSize.Size = New Size(100, 23)
        txtGridSize.Text = "10"
        ' 
        ' MmToolStripMenuItem3
        ' 
        MmToolStripMenuItem3.Name = "MmToolStripMenuItem3"
        MmToolStripMenuItem3.ShowShortcutKeys = False
        MmToolStripMenuItem3.Size = New Size(160, 22)
        MmToolStripMenuItem3.Text = "mm"
        MmToolStripMenuItem3.TextAlign = ContentAlignment.TopCenter
        ' 
        ' ToolStripDropDownButton2
        ' 
        ToolStripDropDownButton2.DropDownItems.AddRange(New ToolStripItem() {txtFeedRate, MmmToolStripMenuItem})
        ToolStripDropDownButton2.Image = CType(resources.GetObject("ToolStripDropDownButton2.Image"), Image)
        ToolStripDropDownButton2.ImageTransparentColor = Color.Magenta
        ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        ToolStripDropDownButton2.Size = New Size(98, 28)
        ToolStripDropDownButton2.Text = "Feed Rate"
        ' 
        ' txtFeedRate
        ' 
        txtFeedRate.BorderStyle = BorderStyle.FixedSingle
        txtFeedRate.Font = New Font("Segoe UI", 9F)
        txtFeedRate.Name = "txtFeedRate"
        txtFeedRate.Size = New Size(100, 23)
        txtFeedRate.Tag = "0"
        txtFeedRate.Text = "1000"
        ' 
        ' MmmToolStripMenuItem
        ' 
        MmmToolStripMenuItem.Name = "MmmToolStripMenuItem"
        MmmToolStripMenuItem.Size = New Size(160, 22)
        MmmToolStripMenuItem.Text = "mm/m"
        ' 
        ' ToolStripSeparator9
        ' 
        ToolStripSeparator9.Name = "ToolStripSeparator9"
        ToolStripSeparator9.Size = New Size(6, 31)
        ' 
        ' menExport
        ' 
        menExport.Image = CType(resources.GetObject("menExport.Image"), Image)
        menExport.ImageTransparentColor = Color.Magenta
        menExport.Name = "menExport"
        menExport.Size = New Size(70, 28)
        menExport.Text = "Export"
        ' 
        ' StatusStrip1
        ' 
        StatusStrip1.Items.AddRange(New ToolStripItem() {lblStatus, lblSpring, ToolStripStatusLabel2, lblMousePos})
        StatusStrip1.Location = New Point(0, 589)
        StatusStrip1.Name = "StatusStrip1"
        StatusStrip1.Padding = New Padding(1, 0, 16, 0)
        StatusStrip1.Size = New Size(922, 22)
        StatusStrip1.TabIndex = 1
        StatusStrip1.Text = "StatusStrip1"
        ' 
        ' lblStatus
        ' 
        lblStatus.Name = "lblStatus"
        lblStatus.Size = New Size(26, 17)
        lblStatus.Text = "Idle"
        ' 
        ' lblSpring
        ' 
        lblSpring.Name = "lblSpring"
        lblSpring.Size = New Size(867, 17)
        lblSpring.Spring = True
        ' 
        ' ToolStripStatusLabel2
        ' 
        ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        ToolStripStatusLabel2.Size = New Size(0, 17)
        ' 
        ' lblMousePos
        ' 
        lblMousePos.Name = "lblMousePos"
        lblMousePos.Size = New Size(12, 17)
        lblMousePos.Text = "-"
        ' 
        ' pbMain
        ' 
        pbMain.BackColor = Color.White
        pbMain.Location = New Point(3, 3)
        pbMain.Name = "pbMain"
        pbMain.Size = New Size(283, 162)
        pbMain.TabIndex = 0
        pbMain.TabStop = False
        ' 
        ' pnlCornerRad
        ' 
        pnlCornerRad.BackColor = Color.Transparent
        pnlCornerRad.Controls.Add(Label17)
        pnlCornerRad.Controls.Add(Label10)
        pnlCornerRad.Controls.Add(numCornerRadY)
        pnlCornerRad.Controls.Add(Label6)
        pnlCornerRad.Controls.Add(lblCornerRad)
        pnlCornerRad.Controls.Add(numCornerRadX)
        pnlCornerRad.Controls.Add(lblCornerMM)
        pnlCornerRad.Location = New Point(1, 296)
        pnlCornerRad.Name = "pnlCornerRad"
        pnlCornerRad.Size = New Size(187, 84)
        pnlCornerRad.TabIndex = 29
        pnlCornerRad.Visible = False
        ' 
        ' Label17
        ' 
        Label17.AutoSize = True
        Label17.BackColor = Color.Transparent
        Label17.Location = New Point(57, 55)
        Label17.Name = "Label17"
        Label17.Size = New Size(16, 14)
        Label17.TabIndex = 32
        Label17.Text = "Y:"
        ' 
        ' Label10
        ' 
        Label10.AutoSize = True
        Label10.BackColor = Color.Transparent
        Label10.Location = New Point(56, 29)
        Label10.Name = "Label10"
        Label10.Size = New Size(17, 14)
        Label10.TabIndex = 31
        Label10.Text = "X:"
        ' 
        ' numCornerRadY
        ' 
        numCornerRadY.DecimalPlaces = 2
        numCornerRadY.Location = New Point(77, 53)
        numCornerRadY.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        numCornerRadY.Name = "numCornerRadY"
        numCornerRadY.Size = New Size(71, 20)
        numCornerRadY.TabIndex = 29
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.BackColor = Color.Transparent
        Label6.Location = New Point(150, 55)
        Label6.Name = "Label6"
        Label6.Size = New Size(29, 14)
        Label6.TabIndex = 30
        Label6.Text = "mm"
        ' 
        ' lblCornerRad
        ' 
        lblCornerRad.BackColor = Color.Transparent
        lblCornerRad.Font = New Font("Arial", 9.75F, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point, CByte(0))
        lblCornerRad.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
        lblCornerRad.Location = New Point(5, 3)
        lblCornerRad.Name = "lblCornerRad"
        lblCornerRad.Size = New Size(170, 21)
        lblCornerRad.TabIndex = 26
        lblCornerRad.Text = "Corner Radius                                          "
        ' 
        ' numCornerRadX
        ' 
        numCornerRadX.DecimalPlaces = 2
        numCornerRadX.Location = New Point(77, 27)
        numCornerRadX.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        numCornerRadX.Name = "numCornerRadX"
        numCornerRadX.Size = New Size(71, 20)
        numCornerRadX.TabIndex = 27
        ' 
        ' lblCornerMM
        ' 
        lblCornerMM.AutoSize = True
        lblCornerMM.BackColor = Color.Transparent
        lblCornerMM.Location = New Point(148, 29)
        lblCornerMM.Name = "lblCornerMM"
        lblCornerMM.Size = New Size(29, 14)
        lblCornerMM.TabIndex = 28
        lblCornerMM.Text = "mm"
        ' 
        ' numHeight
        ' 
        numHeight.DecimalPlaces = 3
        numHeight.Location = New Point(81, 52)
        numHeight.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        numHeight.Name = "numHeight"
        numHeight.Size = New Size(71, 20)
        numHeight.TabIndex = 4
        numHeight.Value = New Decimal(New Integer() {1, 0, 0, 0})
        ' 
        ' Label8
        ' 
        Label8.AutoSize = True
        Label8.BackColor = Color.Transparent
        Label8.Location = New Point(16, 54)
        Label8.Name = "Label8"
        Label8.Size = New Size(63, 14)
        Label8.TabIndex = 13
        Label8.Text = "Height (Y):"
        ' 
        ' numWidth
        ' 
        numWidth.DecimalPlaces = 3
        numWidth.Location = New Point(81, 26)
        numWidth.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        numWidth.Name = "numWidth"
        numWidth.Size = New Size(71, 20)
        numWidth.TabIndex = 3
        numWidth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        ' 
        ' Label11
        ' 
        Label11.BackColor = Color.Transparent
        Label11.Font = New Font("Arial", 9.75F, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point, CByte(0))
        Label11.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
        Label11.Location = New Point(5, 3)
        Label11.Name = "Label11"
        Label11.Size = New Size(170, 20)
        Label11.TabIndex = 9
        Label11.Text = "Size                                     "
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.BackColor = Color.Transparent
        Label4.Location = New Point(152, 59)
        Label4.Name = "Label4"
        Label4.Size = New Size(29, 14)
        Label4.TabIndex = 7
        Label4.Text = "mm"
        ' 
        ' numY
        ' 
        numY.DecimalPlaces = 3
        numY.Location = New Point(81, 56)
        numY.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        numY.Minimum = New Decimal(New Integer() {100, 0, 0, Integer.MinValue})
        numY.Name = "numY"
        numY.Size = New Size(71, 20)
        numY.TabIndex = 2
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.BackColor = Color.Transparent
        Label5.Location = New Point(64, 58)
        Label5.Name = "Label5"
        Label5.Size = New Size(16, 14)
        Label5.TabIndex = 5
        Label5.Text = "Y:"
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.BackColor = Color.Transparent
        Label3.Location = New Point(152, 33)
        Label3.Name = "Label3"
        Label3.Size = New Size(29, 14)
        Label3.TabIndex = 4
        Label3.Text = "mm"
        ' 
        ' numX
        ' 
        numX.BackColor = Color.White
        numX.DecimalPlaces = 3
        numX.Location = New Point(81, 30)
        numX.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        numX.Minimum = New Decimal(New Integer() {100, 0, 0, Integer.MinValue})
        numX.Name = "numX"
        numX.Size = New Size(71, 20)
        numX.TabIndex = 1
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.BackColor = Color.Transparent
        Label2.Location = New Point(64, 32)
        Label2.Name = "Label2"
        Label2.Size = New Size(17, 14)
        Label2.TabIndex = 2
        Label2.Text = "X:"
        ' 
        ' pnlLocationSelect
        ' 
        pnlLocationSelect.BackColor = Color.Transparent
        pnlLocationSelect.Controls.Add(RadCentre)
        pnlLocationSelect.Controls.Add(RadBottomRight)
        pnlLocationSelect.Controls.Add(RadBottomLeft)
        pnlLocationSelect.Controls.Add(RadTopRight)
        pnlLocationSelect.Controls.Add(RadTopLeft)
        pnlLocationSelect.Location = New Point(15, 28)
        pnlLocationSelect.Name = "pnlLocationSelect"
        pnlLocationSelect.Size = New Size(48, 48)
        pnlLocationSelect.TabIndex = 1
        ' 
        ' RadCentre
        ' 
        RadCentre.AutoSize = True
        RadCentre.Location = New Point(16, 18)
        RadCentre.Name = "RadCentre"
        RadCentre.Size = New Size(14, 13)
        RadCentre.TabIndex = 4
        RadCentre.UseVisualStyleBackColor = True
        ' 
        ' RadBottomRight
        ' 
        RadBottomRight.AutoSize = True
        RadBottomRight.Location = New Point(28, 32)
        RadBottomRight.Name = "RadBottomRight"
        RadBottomRight.Size = New Size(14, 13)
        RadBottomRight.TabIndex = 3
        RadBottomRight.UseVisualStyleBackColor = True
        ' 
        ' RadBottomLeft
        ' 
        RadBottomLeft.AutoSize = True
        RadBottomLeft.Checked = True
        RadBottomLeft.Location = New Point(3, 32)
        RadBottomLeft.Name = "RadBottomLeft"
        RadBottomLeft.Size = New Size(14, 13)
        RadBottomLeft.TabIndex = 60
        RadBottomLeft.TabStop = True
        RadBottomLeft.UseVisualStyleBackColor = True
        ' 
        ' RadTopRight
        ' 
        RadTopRight.AutoSize = True
        RadTopRight.Location = New Point(28, 3)
        RadTopRight.Name = "RadTopRight"
        RadTopRight.Size = New Size(14, 13)
        RadTopRight.TabIndex = 1
        RadTopRight.UseVisualStyleBackColor = True
        ' 
        ' RadTopLeft
        ' 
        RadTopLeft.AutoSize = True
        RadTopLeft.Location = New Point(3, 3)
        RadTopLeft.Name = "RadTopLeft"
        RadTopLeft.Size = New Size(14, 13)
        RadTopLeft.TabIndex = 0
        RadTopLeft.UseVisualStyleBackColor = True
        ' 
        ' Label1
        ' 
        Label1.BackColor = Color.Transparent
        Label1.Font = New Font("Arial", 9.75F, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point, CByte(0))
        Label1.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
        Label1.Location = New Point(5, 3)
        Label1.Name = "Label1"
        Label1.Size = New Size(170, 22)
        Label1.TabIndex = 0
        Label1.Text = "Location                                                "
        ' 
        ' pnlHoldProperties
        ' 
        pnlHoldProperties.BackColor = Color.Transparent
        pnlHoldProperties.Controls.Add(Panel3)
        pnlHoldProperties.Controls.Add(cmdToFront)
        pnlHoldProperties.Controls.Add(cmdToBack)
        pnlHoldProperties.Controls.Add(pnlLocation)
        pnlHoldProperties.Controls.Add(cmdDuplicate)
        pnlHoldProperties.Controls.Add(cmdDelete)
        pnlHoldProperties.Controls.Add(pnlSize)
        pnlHoldProperties.Controls.Add(Panel2)
        pnlHoldProperties.Controls.Add(pnlCornerRad)
        pnlHoldProperties.Dock = DockStyle.Fill
        pnlHoldProperties.Location = New Point(0, 0)
        pnlHoldProperties.Name = "pnlHoldProperties"
        pnlHoldProperties.Size = New Size(192, 527)
        pnlHoldProperties.TabIndex = 47
        pnlHoldProperties.Visible = False
        ' 
        ' Panel3
        ' 
        Panel3.Controls.Add(txtShapeName)
        Panel3.Controls.Add(Label7)
        Panel3.Location = New Point(1, 60)
        Panel3.Name = "Panel3"
        Panel3.Size = New Size(187, 65)
        Panel3.TabIndex = 51
        ' 
        ' txtShapeName
        ' 
        txtShapeName.Location = New Point(10, 28)
        txtShapeName.MaxLength = 50
        txtShapeName.Name = "txtShapeName"
        txtShapeName.Size = New Size(164, 20)
        txtShapeName.TabIndex = 2
        ' 
        ' Label7
        ' 
        Label7.BackColor = Color.Transparent
        Label7.Font = New Font("Arial", 9.75F, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point, CByte(0))
        Label7.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
        Label7.Location = New Point(5, 3)
        Label7.Name = "Label7"
        Label7.Size = New Size(170, 22)
        Label7.TabIndex = 1
        Label7.Text = "Name                                                "
        ' 
        ' cmdToFront
        ' 
        cmdToFront.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdToFront.ButtonTheme = SButton.CButton.Themes.ThemeWhite
        cmdToFront.Font = New Font("Arial Narrow", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        cmdToFront.Location = New Point(97, 31)
        cmdToFront.Name = "cmdToFront"
        cmdToFront.ShowTextEffects = False
        cmdToFront.Size = New Size(92, 25)
        cmdToFront.TabIndex = 50
        cmdToFront.Text = "Move to Front"
        cmdToFront.ThemeColor = Color.FromArgb(CByte(253), CByte(234), CByte(250))
        ' 
        ' cmdToBack
        ' 
        cmdToBack.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdToBack.ButtonTheme = SButton.CButton.Themes.ThemeWhite
        cmdToBack.Font = New Font("Arial Narrow", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        cmdToBack.Location = New Point(2, 31)
        cmdToBack.Name = "cmdToBack"
        cmdToBack.ShowTextEffects = False
        cmdToBack.Size = New Size(92, 25)
        cmdToBack.TabIndex = 49
        cmdToBack.Text = "Move to Back"
        cmdToBack.ThemeColor = Color.FromArgb(CByte(253), CByte(234), CByte(250))
        ' 
        ' pnlLocation
        ' 
        pnlLocation.Controls.Add(numY)
        pnlLocation.Controls.Add(Label5)
        pnlLocation.Controls.Add(numX)
        pnlLocation.Controls.Add(Label2)
        pnlLocation.Controls.Add(pnlLocationSelect)
        pnlLocation.Controls.Add(Label4)
        pnlLocation.Controls.Add(Label1)
        pnlLocation.Controls.Add(Label3)
        pnlLocation.Location = New Point(1, 128)
        pnlLocation.Name = "pnlLocation"
        pnlLocation.Size = New Size(187, 80)
        pnlLocation.TabIndex = 48
        ' 
        ' cmdDuplicate
        ' 
        cmdDuplicate.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdDuplicate.ButtonTheme = SButton.CButton.Themes.ThemeWhite
        cmdDuplicate.Font = New Font("Arial", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        cmdDuplicate.Location = New Point(2, 3)
        cmdDuplicate.Name = "cmdDuplicate"
        cmdDuplicate.ShowTextEffects = False
        cmdDuplicate.Size = New Size(92, 25)
        cmdDuplicate.TabIndex = 47
        cmdDuplicate.Text = "Duplicate"
        cmdDuplicate.ThemeColor = Color.LemonChiffon
        ' 
        ' cmdDelete
        ' 
        cmdDelete.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdDelete.ButtonTheme = SButton.CButton.Themes.ThemeWhite
        cmdDelete.Font = New Font("Arial", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        cmdDelete.Location = New Point(97, 3)
        cmdDelete.Name = "cmdDelete"
        cmdDelete.ShowTextEffects = False
        cmdDelete.Size = New Size(92, 25)
        cmdDelete.TabIndex = 44
        cmdDelete.Text = "Delete"
        cmdDelete.ThemeColor = Color.FromArgb(CByte(255), CByte(128), CByte(128))
        ' 
        ' pnlSize
        ' 
        pnlSize.BackColor = Color.Transparent
        pnlSize.Controls.Add(Label12)
        pnlSize.Controls.Add(Label13)
        pnlSize.Controls.Add(Label11)
        pnlSize.Controls.Add(numWidth)
        pnlSize.Controls.Add(numHeight)
        pnlSize.Controls.Add(Label18)
        pnlSize.Controls.Add(Label8)
        pnlSize.Location = New Point(1, 211)
        pnlSize.Name = "pnlSize"
        pnlSize.Size = New Size(186, 82)
        pnlSize.TabIndex = 46
        ' 
        ' Label12
        ' 
        Label12.AutoSize = True
        Label12.BackColor = Color.Transparent
        Label12.Location = New Point(153, 54)
        Label12.Name = "Label12"
        Label12.Size = New Size(29, 14)
        Label12.TabIndex = 33
        Label12.Text = "mm"
        ' 
        ' Label13
        ' 
        Label13.AutoSize = True
        Label13.BackColor = Color.Transparent
        Label13.Location = New Point(154, 29)
        Label13.Name = "Label13"
        Label13.Size = New Size(29, 14)
        Label13.TabIndex = 32
        Label13.Text = "mm"
        ' 
        ' Label18
        ' 
        Label18.AutoSize = True
        Label18.BackColor = Color.Transparent
        Label18.Location = New Point(20, 28)
        Label18.Name = "Label18"
        Label18.Size = New Size(59, 14)
        Label18.TabIndex = 31
        Label18.Text = "Width (X):"
        ' 
        ' Panel2
        ' 
        Panel2.BackColor = Color.Transparent
        Panel2.Controls.Add(cmdChooseFont)
        Panel2.Controls.Add(txtTextFont)
        Panel2.Controls.Add(lblTextFont)
        Panel2.Controls.Add(Label19)
        Panel2.Location = New Point(1, 384)
        Panel2.Name = "Panel2"
        Panel2.Size = New Size(187, 135)
        Panel2.TabIndex = 33
        Panel2.Visible = False
        ' 
        ' cmdChooseFont
        ' 
        cmdChooseFont.ButtonTheme = SButton.CButton.Themes.ThemeWhite
        cmdChooseFont.Font = New Font("Arial Narrow", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        cmdChooseFont.Location = New Point(22, 80)
        cmdChooseFont.Name = "cmdChooseFont"
        cmdChooseFont.ShowTextEffects = False
        cmdChooseFont.Size = New Size(132, 25)
        cmdChooseFont.TabIndex = 46
        cmdChooseFont.Text = "Choose Font"
        cmdChooseFont.ThemeColor = Color.Lavender
        ' 
        ' txtTextFont
        ' 
        txtTextFont.Location = New Point(8, 21)
        txtTextFont.Multiline = True
        txtTextFont.Name = "txtTextFont"
        txtTextFont.Size = New Size(171, 56)
        txtTextFont.TabIndex = 35
        ' 
        ' lblTextFont
        ' 
        lblTextFont.BackColor = Color.Transparent
        lblTextFont.Font = New Font("Arial Narrow", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblTextFont.Location = New Point(2, 108)
        lblTextFont.Name = "lblTextFont"
        lblTextFont.Size = New Size(181, 24)
        lblTextFont.TabIndex = 32
        lblTextFont.Text = "Arial 8.25pt style=Bold"
        lblTextFont.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' Label19
        ' 
        Label19.BackColor = Color.Transparent
        Label19.Font = New Font("Arial", 9.75F, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point, CByte(0))
        Label19.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
        Label19.Location = New Point(5, 2)
        Label19.Name = "Label19"
        Label19.Size = New Size(170, 16)
        Label19.TabIndex = 26
        Label19.Text = "Text                                                "
        ' 
        ' pnlToolBar
        ' 
        pnlToolBar.BackgroundImage = CType(resources.GetObject("pnlToolBar.BackgroundImage"), Image)
        pnlToolBar.Controls.Add(RadPointer)
        pnlToolBar.Controls.Add(radRectangle)
        pnlToolBar.Controls.Add(RadLine)
        pnlToolBar.Controls.Add(RadEllipse)
        pnlToolBar.Controls.Add(RadPencil)
        pnlToolBar.Controls.Add(RadPath)
        pnlToolBar.Controls.Add(RadText)
        pnlToolBar.Dock = DockStyle.Left
        pnlToolBar.Location = New Point(0, 35)
        pnlToolBar.Name = "pnlToolBar"
        pnlToolBar.Size = New Size(44, 554)
        pnlToolBar.TabIndex = 33
        ' 
        ' RadPointer
        ' 
        RadPointer.Appearance = Appearance.Button
        RadPointer.BackColor = Color.Transparent
        RadPointer.BackgroundImage = CType(resources.GetObject("RadPointer.BackgroundImage"), Image)
        RadPointer.BackgroundImageLayout = ImageLayout.Stretch
        RadPointer.FlatAppearance.BorderColor = Color.Black
        RadPointer.ImageKey = "Pointer32x32.ico"
        RadPointer.Location = New Point(5, 7)
        RadPointer.Name = "RadPointer"
        RadPointer.Size = New Size(34, 34)
        RadPointer.TabIndex = 1
        RadPointer.TabStop = True
        RadPointer.Tag = "Pointer"
        RadPointer.UseVisualStyleBackColor = False
        ' 
        ' radRectangle
        ' 
        radRectangle.Appearance = Appearance.Button
        radRectangle.BackColor = Color.Transparent
        radRectangle.BackgroundImage = CType(resources.GetObject("radRectangle.BackgroundImage"), Image)
        radRectangle.BackgroundImageLayout = ImageLayout.Stretch
        radRectangle.FlatAppearance.BorderColor = Color.Black
        radRectangle.ImageKey = "Rectangle32x32.ico"
        radRectangle.Location = New Point(5, 51)
        radRectangle.Name = "radRectangle"
        radRectangle.Size = New Size(34, 34)
        radRectangle.TabIndex = 2
        radRectangle.TabStop = True
        radRectangle.Tag = "Rectangle"
        radRectangle.UseVisualStyleBackColor = False
        ' 
        ' RadLine
        ' 
        RadLine.Appearance = Appearance.Button
        RadLine.BackColor = Color.Transparent
        RadLine.BackgroundImage = CType(resources.GetObject("RadLine.BackgroundImage"), Image)
        RadLine.BackgroundImageLayout = ImageLayout.Stretch
        RadLine.FlatAppearance.BorderColor = Color.Black
        RadLine.ImageKey = "Line32x32.ico"
        RadLine.Location = New Point(5, 139)
        RadLine.Name = "RadLine"
        RadLine.Size = New Size(34, 34)
        RadLine.TabIndex = 3
        RadLine.TabStop = True
        RadLine.Tag = "Line"
        RadLine.UseVisualStyleBackColor = False
        ' 
        ' RadEllipse
        ' 
        RadEllipse.Appearance = Appearance.Button
        RadEllipse.BackColor = Color.Transparent
        RadEllipse.BackgroundImage = CType(resources.GetObject("RadEllipse.BackgroundImage"), Image)
        RadEllipse.BackgroundImageLayout = ImageLayout.Stretch
        RadEllipse.FlatAppearance.BorderColor = Color.Black
        RadEllipse.ImageIndex = 3
        RadEllipse.Location = New Point(5, 95)
        RadEllipse.Name = "RadEllipse"
        RadEllipse.Size = New Size(34, 34)
        RadEllipse.TabIndex = 4
        RadEllipse.TabStop = True
        RadEllipse.Tag = "Ellipse"
        RadEllipse.UseVisualStyleBackColor = False
        ' 
        ' RadPencil
        ' 
        RadPencil.Appearance = Appearance.Button
        RadPencil.BackColor = Color.Transparent
        RadPencil.BackgroundImage = CType(resources.GetObject("RadPencil.BackgroundImage"), Image)
        RadPencil.BackgroundImageLayout = ImageLayout.Stretch
        RadPencil.FlatAppearance.BorderColor = Color.Black
        RadPencil.ImageKey = "Pencil.ico"
        RadPencil.Location = New Point(5, 183)
        RadPencil.Name = "RadPencil"
        RadPencil.Size = New Size(34, 34)
        RadPencil.TabIndex = 5
        RadPencil.TabStop = True
        RadPencil.Tag = "Pencil"
        RadPencil.UseVisualStyleBackColor = False
        ' 
        ' RadPath
        ' 
        RadPath.Appearance = Appearance.Button
        RadPath.BackColor = Color.Transparent
        RadPath.BackgroundImage = CType(resources.GetObject("RadPath.BackgroundImage"), Image)
        RadPath.BackgroundImageLayout = ImageLayout.Stretch
        RadPath.FlatAppearance.BorderColor = Color.Black
        RadPath.ImageKey = "Path32x32.ico"
        RadPath.Location = New Point(5, 227)
        RadPath.Name = "RadPath"
        RadPath.Size = New Size(34, 34)
        RadPath.TabIndex = 6
        RadPath.TabStop = True
        RadPath.Tag = "Path"
        RadPath.UseVisualStyleBackColor = False
        ' 
        ' RadText
        ' 
        RadText.Appearance = Appearance.Button
        RadText.BackColor = Color.Transparent
        RadText.BackgroundImage = CType(resources.GetObject("RadText.BackgroundImage"), Image)
        RadText.BackgroundImageLayout = ImageLayout.Stretch
        RadText.FlatAppearance.BorderColor = Color.Black
        RadText.ImageKey = "Text23x32.ico"
        RadText.Location = New Point(5, 271)
        RadText.Name = "RadText"
        RadText.Size = New Size(34, 34)
        RadText.TabIndex = 7
        RadText.TabStop = True
        RadText.Tag = "Path"
        RadText.UseVisualStyleBackColor = False
        ' 
        ' TCMain
        ' 
        TCMain.Alignment = TabAlignment.Bottom
        TCMain.Controls.Add(TabPage1)
        TCMain.Controls.Add(TabPage2)
        TCMain.Dock = DockStyle.Right
        TCMain.Location = New Point(722, 35)
        TCMain.Name = "TCMain"
        TCMain.SelectedIndex = 0
        TCMain.Size = New Size(200, 554)
        TCMain.SizeMode = TabSizeMode.Fixed
        TCMain.TabIndex = 0
        ' 
        ' TabPage1
        ' 
        TabPage1.BackgroundImage = CType(resources.GetObject("TabPage1.BackgroundImage"), Image)
        TabPage1.Controls.Add(pnlHoldProperties)
        TabPage1.Location = New Point(4, 4)
        TabPage1.Margin = New Padding(0)
        TabPage1.Name = "TabPage1"
        TabPage1.Size = New Size(192, 527)
        TabPage1.TabIndex = 0
        TabPage1.Text = "Properties"
        TabPage1.UseVisualStyleBackColor = True
        ' 
        ' TabPage2
        ' 
        TabPage2.BackgroundImage = CType(resources.GetObject("TabPage2.BackgroundImage"), Image)
        TabPage2.Controls.Add(lstShapes)
        TabPage2.Controls.Add(Panel1)
        TabPage2.Location = New Point(4, 4)
        TabPage2.Margin = New Padding(0)
        TabPage2.Name = "TabPage2"
        TabPage2.Size = New Size(192, 527)
        TabPage2.TabIndex = 1
        TabPage2.Text = "Explorer"
        TabPage2.UseVisualStyleBackColor = True
        ' 
        ' lstShapes
        ' 
        lstShapes.BackColor = Color.GhostWhite
        lstShapes.BackgroundImageTiled = True
        lstShapes.BorderStyle = BorderStyle.None
        lstShapes.Columns.AddRange(New ColumnHeader() {ColumnHeader1})
        lstShapes.Dock = DockStyle.Fill
        lstShapes.HeaderStyle = ColumnHeaderStyle.Nonclickable
        lstShapes.HideSelection = False
        lstShapes.LargeImageList = ImListForLV
        lstShapes.Location = New Point(0, 59)
        lstShapes.Name = "lstShapes"
        lstShapes.Size = New Size(192, 468)
        lstShapes.SmallImageList = ImListForLV
        lstShapes.TabIndex = 0
        lstShapes.UseCompatibleStateImageBehavior = False
        lstShapes.View = View.Details
        ' 
        ' ColumnHeader1
        ' 
        ColumnHeader1.Text = "Shapes"
        ColumnHeader1.Width = 164
        ' 
        ' ImListForLV
        ' 
        ImListForLV.ImageStream = CType(resources.GetObject("ImListForLV.ImageStream"), ImageListStreamer)
        ImListForLV.TransparentColor = Color.Transparent
        ImListForLV.Images.SetKeyName(0, "Editing-Rectangle-Stroked-icon.png")
        ImListForLV.Images.SetKeyName(1, "Editing-Ellipse-Stroked-icon.png")
        ImListForLV.Images.SetKeyName(2, "Editing-Line-icon.png")
        ImListForLV.Images.SetKeyName(3, "edit-icon.png")
        ImListForLV.Images.SetKeyName(4, "Maps-Polygon-icon.png")
        ' 
        ' Panel1
        ' 
        Panel1.Controls.Add(cmdToFront2)
        Panel1.Controls.Add(cmdDelete2)
        Panel1.Controls.Add(cmdToBack2)
        Panel1.Controls.Add(cmdDuplicate2)
        Panel1.Dock = DockStyle.Top
        Panel1.Location = New Point(0, 0)
        Panel1.Name = "Panel1"
        Panel1.Size = New Size(192, 59)
        Panel1.TabIndex = 55
        ' 
        ' cmdToFront2
        ' 
        cmdToFront2.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdToFront2.ButtonTheme = SButton.CButton.Themes.ThemeWhite
        cmdToFront2.Font = New Font("Arial Narrow", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        cmdToFront2.Location = New Point(97, 31)
        cmdToFront2.Name = "cmdToFront2"
        cmdToFront2.ShowTextEffects = False
        cmdToFront2.Size = New Size(92, 25)
        cmdToFront2.TabIndex = 54
        cmdToFront2.Text = "Move to Front"
        cmdToFront2.ThemeColor = Color.FromArgb(CByte(253), CByte(234), CByte(250))
        ' 
        ' cmdDelete2
        ' 
        cmdDelete2.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdDelete2.ButtonTheme = SButton.CButton.Themes.ThemeWhite
        cmdDelete2.Font = New Font("Arial", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        cmdDelete2.Location = New Point(97, 3)
        cmdDelete2.Name = "cmdDelete2"
        cmdDelete2.ShowTextEffects = False
        cmdDelete2.Size = New Size(92, 25)
        cmdDelete2.TabIndex = 51
        cmdDelete2.Text = "Delete"
        cmdDelete2.ThemeColor = Color.FromArgb(CByte(255), CByte(128), CByte(128))
        ' 
        ' cmdToBack2
        ' 
        cmdToBack2.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdToBack2.ButtonTheme = SButton.CButton.Themes.ThemeWhite
        cmdToBack2.Font = New Font("Arial Narrow", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        cmdToBack2.Location = New Point(2, 31)
        cmdToBack2.Name = "cmdToBack2"
        cmdToBack2.ShowTextEffects = False
        cmdToBack2.Size = New Size(92, 25)
        cmdToBack2.TabIndex = 53
        cmdToBack2.Text = "Move to Back"
        cmdToBack2.ThemeColor = Color.FromArgb(CByte(253), CByte(234), CByte(250))
        ' 
        ' cmdDuplicate2
        ' 
        cmdDuplicate2.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdDuplicate2.ButtonTheme = SButton.CButton.Themes.ThemeWhite
        cmdDuplicate2.Font = New Font("Arial", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        cmdDuplicate2.Location = New Point(2, 3)
        cmdDuplicate2.Name = "cmdDuplicate2"
        cmdDuplicate2.ShowTextEffects = False
        cmdDuplicate2.Size = New Size(92, 25)
        cmdDuplicate2.TabIndex = 52
        cmdDuplicate2.Text = "Duplicate"
        cmdDuplicate2.ThemeColor = Color.LemonChiffon
        ' 
        ' Canvas
        ' 
        Canvas.AutoScroll = True
        Canvas.BackColor = Color.Lavender
        Canvas.BorderStyle = BorderStyle.Fixed3D
        Canvas.Dock = DockStyle.Fill
        Canvas.Location = New Point(44, 35)
        Canvas.Name = "Canvas"
        Canvas.Size = New Size(678, 554)
        Canvas.TabIndex = 32
        ' 
        ' frmMain
        ' 
        AutoScaleDimensions = New SizeF(7F, 14F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = SystemColors.Control
        ClientSize = New Size(922, 611)
        Controls.Add(Canvas)
        Controls.Add(TCMain)
        Controls.Add(pnlToolBar)
        Controls.Add(StatusStrip1)
        Controls.Add(ToolStrip1)
        DoubleBuffered = True
        Font = New Font("Arial", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        MinimumSize = New Size(938, 650)
        Name = "frmMain"
        Text = "SELRODEX 2D Toolpath Suite"
        WindowState = FormWindowState.Maximized
        ToolStrip1.ResumeLayout(False)
        ToolStrip1.PerformLayout()
        StatusStrip1.ResumeLayout(False)
        StatusStrip1.PerformLayout()
        CType(pbMain, ComponentModel.ISupportInitialize).EndInit()
        pnlCornerRad.ResumeLayout(False)
        pnlCornerRad.PerformLayout()
        CType(numCornerRadY, ComponentModel.ISupportInitialize).EndInit()
        CType(numCornerRadX, ComponentModel.ISupportInitialize).EndInit()
        CType(numHeight, ComponentModel.ISupportInitialize).EndInit()
        CType(numWidth, ComponentModel.ISupportInitialize).EndInit()
        CType(numY, ComponentModel.ISupportInitialize).EndInit()
        CType(numX, ComponentModel.ISupportInitialize).EndInit()
        pnlLocationSelect.ResumeLayout(False)
        pnlLocationSelect.PerformLayout()
        pnlHoldProperties.ResumeLayout(False)
        Panel3.ResumeLayout(False)
        Panel3.PerformLayout()
        pnlLocation.ResumeLayout(False)
        pnlLocation.PerformLayout()
        pnlSize.ResumeLayout(False)
        pnlSize.PerformLayout()
        Panel2.ResumeLayout(False)
        Panel2.PerformLayout()
        pnlToolBar.ResumeLayout(False)
        TCMain.ResumeLayout(False)
        TabPage1.ResumeLayout(False)
        TabPage2.ResumeLayout(False)
        Panel1.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()

    End Sub

End Class
