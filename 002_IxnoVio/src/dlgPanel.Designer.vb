Partial Class dlgPanel
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgPanel))
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem7 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem8 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem9 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem10 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem11 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem12 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem13 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem14 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem15 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem16 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem17 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab7 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab8 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTreeNode3 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim UltraTreeNode2 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim UltraTreeNode1 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim UltraTreeNode6 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim UltraTreeNode5 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim UltraTreeNode4 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim Override1 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab9 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab10 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab11 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab6 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.UltraTabPageControl8 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.CheckListDepartment = New System.Windows.Forms.CheckedListBox()
        Me.UltraTabPageControl9 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GridCustom = New System.Windows.Forms.DataGridView()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.toggleApplyTexture = New System.Windows.Forms.CheckBox()
        Me.picCurve = New System.Windows.Forms.PictureBox()
        Me.picStandard = New System.Windows.Forms.PictureBox()
        Me.GroupCurvedPanel = New System.Windows.Forms.GroupBox()
        Me.ComboCurvedMode = New System.Windows.Forms.ComboBox()
        Me.ToggleCurved = New System.Windows.Forms.CheckBox()
        Me.ComboVar = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblVar = New System.Windows.Forms.Label()
        Me.ComboDirArc = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ComboAngleLat = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.GroupChamfers = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.ComboEdgeRight = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ComboEdgeLeft = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ComboEdgeBottom = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ComboEdgeTop = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.GroupParameters = New System.Windows.Forms.GroupBox()
        Me.TogglePanelS = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.ComboPanelType = New System.Windows.Forms.ComboBox()
        Me.TogglePanelH = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.ComboH = New System.Windows.Forms.ComboBox()
        Me.TogglePanelL = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.ComboL = New System.Windows.Forms.ComboBox()
        Me.PicLockL = New System.Windows.Forms.PictureBox()
        Me.ComboS = New System.Windows.Forms.ComboBox()
        Me.PicLockH = New System.Windows.Forms.PictureBox()
        Me.PicLockS = New System.Windows.Forms.PictureBox()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.TabDataPanel = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage5 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.ToggleAutoDescr = New System.Windows.Forms.CheckBox()
        Me.ToggleAutoCode = New System.Windows.Forms.CheckBox()
        Me.txtPricePanel = New System.Windows.Forms.TextBox()
        Me.ComboUnitPanel = New System.Windows.Forms.ComboBox()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.txtPartNumber = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblPartNumber = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.ComboCategory = New System.Windows.Forms.ComboBox()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.PicDirL = New System.Windows.Forms.PictureBox()
        Me.PicDirH = New System.Windows.Forms.PictureBox()
        Me.PicDirNone = New System.Windows.Forms.PictureBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtDiscardPanel = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtMaggL = New System.Windows.Forms.TextBox()
        Me.txtMaggS = New System.Windows.Forms.TextBox()
        Me.txtMaggH = New System.Windows.Forms.TextBox()
        Me.ComboMaggS = New System.Windows.Forms.ComboBox()
        Me.ComboMaggL = New System.Windows.Forms.ComboBox()
        Me.ComboMaggH = New System.Windows.Forms.ComboBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.btnTurnTexture = New System.Windows.Forms.Button()
        Me.OptGrainDirNone = New System.Windows.Forms.RadioButton()
        Me.OptGrainDirL = New System.Windows.Forms.RadioButton()
        Me.OptGrainDirH = New System.Windows.Forms.RadioButton()
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.ComboCatMatCover = New System.Windows.Forms.ComboBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.btnTurnCoverTexture = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.ComboGrainCover = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.ComboCoverPos = New System.Windows.Forms.ComboBox()
        Me.txtMatTypesCover = New System.Windows.Forms.TextBox()
        Me.txtMaterialCover = New System.Windows.Forms.TextBox()
        Me.txtPriceCover = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.ComboUnitCover = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.ComboSCover = New System.Windows.Forms.ComboBox()
        Me.ToggleIsCoverInAddiction = New System.Windows.Forms.CheckBox()
        Me.PicPreviewCover = New System.Windows.Forms.PictureBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtDiscardCover = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtMaggLCover = New System.Windows.Forms.TextBox()
        Me.txtMaggSCover = New System.Windows.Forms.TextBox()
        Me.txtMaggHCover = New System.Windows.Forms.TextBox()
        Me.ComboMaggSCover = New System.Windows.Forms.ComboBox()
        Me.ComboMaggLCover = New System.Windows.Forms.ComboBox()
        Me.ComboMaggHCover = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ComboMaterialCover = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ComboMatTypesCover = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UltraTabPageControl10 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.CheckListTreatmentCover = New System.Windows.Forms.CheckedListBox()
        Me.UltraTabPageControl5 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.ComboMatTypesBorder = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ComboCatMatBorder = New System.Windows.Forms.ComboBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.ComboBorderPos = New System.Windows.Forms.ComboBox()
        Me.txtMatTypesBorder = New System.Windows.Forms.TextBox()
        Me.txtMaterialBorder = New System.Windows.Forms.TextBox()
        Me.PicPreviewBorderDown = New System.Windows.Forms.PictureBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.ComboStartMode = New System.Windows.Forms.ComboBox()
        Me.ComboEndMode = New System.Windows.Forms.ComboBox()
        Me.txtPriceBorder = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.ComboUnitBorder = New System.Windows.Forms.ComboBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.ComboOrder = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.ComboSBorder = New System.Windows.Forms.ComboBox()
        Me.ToggleIsBorderInAddiction = New System.Windows.Forms.CheckBox()
        Me.PicPreviewBorderUp = New System.Windows.Forms.PictureBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtDiscardBorder = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtMaggLBorder = New System.Windows.Forms.TextBox()
        Me.txtMaggSBorder = New System.Windows.Forms.TextBox()
        Me.txtMaggHBorder = New System.Windows.Forms.TextBox()
        Me.ComboMaggSBorder = New System.Windows.Forms.ComboBox()
        Me.ComboMaggLBorder = New System.Windows.Forms.ComboBox()
        Me.ComboMaggHBorder = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.ComboMaterialBorder = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UltraTabPageControl11 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.CheckListTreatmentBorder = New System.Windows.Forms.CheckedListBox()
        Me.UltraTabPageControl6 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tsPanel = New System.Windows.Forms.ToolStrip()
        Me.tsLblActiveConfig = New System.Windows.Forms.ToolStripLabel()
        Me.TreePanel = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.ImageTreePanel = New System.Windows.Forms.ImageList(Me.components)
        Me.UltraTabPageControl7 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.TreeConfig = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.ImageTreeConfig = New System.Windows.Forms.ImageList(Me.components)
        Me.tsConfiguration = New System.Windows.Forms.ToolStrip()
        Me.tsBtnNewConfig = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnDeleteConfig = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnSaveConfig = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnApplyConfig = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnShowConfiguration = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnApplySettings = New System.Windows.Forms.ToolStripButton()
        Me.ComboMatTypes = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ComboMaterial = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ComboMatCategory = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ToggleApplyToAllBorders = New System.Windows.Forms.CheckBox()
        Me.ToggleApplyToAllCovers = New System.Windows.Forms.CheckBox()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.LblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TabPanel = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnInfo = New System.Windows.Forms.Button()
        Me.PanelRot = New System.Windows.Forms.Panel()
        Me.OptRotTop = New System.Windows.Forms.RadioButton()
        Me.OptRotFront = New System.Windows.Forms.RadioButton()
        Me.OptRotLat = New System.Windows.Forms.RadioButton()
        Me.TabCover = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.PanelCover = New System.Windows.Forms.Panel()
        Me.ToggleCoverRef = New System.Windows.Forms.CheckBox()
        Me.OptCoverOff = New System.Windows.Forms.RadioButton()
        Me.OptCoverOn = New System.Windows.Forms.RadioButton()
        Me.TabBorder = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage3 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.PanelBorder = New System.Windows.Forms.Panel()
        Me.ToggleBorderRef = New System.Windows.Forms.CheckBox()
        Me.OptBorderOff = New System.Windows.Forms.RadioButton()
        Me.OptBorderOn = New System.Windows.Forms.RadioButton()
        Me.TabTrees = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage4 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.PanelTreatment = New System.Windows.Forms.Panel()
        Me.btnApplyTreatment = New System.Windows.Forms.Button()
        Me.ToggleApplyTreatments = New System.Windows.Forms.CheckBox()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.UltraTabPageControl8.SuspendLayout()
        Me.UltraTabPageControl9.SuspendLayout()
        CType(Me.GridCustom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.picCurve, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picStandard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupCurvedPanel.SuspendLayout()
        CType(Me.ComboDirArc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboAngleLat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupChamfers.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.ComboEdgeRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboEdgeLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.ComboEdgeBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboEdgeTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupParameters.SuspendLayout()
        CType(Me.TogglePanelS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TogglePanelH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TogglePanelL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicLockL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicLockH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicLockS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.TabDataPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabDataPanel.SuspendLayout()
        Me.UltraTabPageControl3.SuspendLayout()
        CType(Me.PicDirL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicDirH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicDirNone, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.UltraTabPageControl4.SuspendLayout()
        CType(Me.PicPreviewCover, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        CType(Me.ComboMaterialCover, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboMatTypesCover, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl10.SuspendLayout()
        Me.UltraTabPageControl5.SuspendLayout()
        CType(Me.ComboMatTypesBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicPreviewBorderDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicPreviewBorderUp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox9.SuspendLayout()
        CType(Me.ComboMaterialBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl11.SuspendLayout()
        Me.UltraTabPageControl6.SuspendLayout()
        Me.tsPanel.SuspendLayout()
        CType(Me.TreePanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl7.SuspendLayout()
        CType(Me.TreeConfig, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsConfiguration.SuspendLayout()
        CType(Me.ComboMatTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboMaterial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip.SuspendLayout()
        CType(Me.TabPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPanel.SuspendLayout()
        Me.UltraTabSharedControlsPage1.SuspendLayout()
        Me.PanelRot.SuspendLayout()
        CType(Me.TabCover, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabCover.SuspendLayout()
        Me.PanelCover.SuspendLayout()
        CType(Me.TabBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabBorder.SuspendLayout()
        Me.PanelBorder.SuspendLayout()
        CType(Me.TabTrees, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabTrees.SuspendLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelTreatment.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl8
        '
        Me.UltraTabPageControl8.Controls.Add(Me.CheckListDepartment)
        resources.ApplyResources(Me.UltraTabPageControl8, "UltraTabPageControl8")
        Me.UltraTabPageControl8.Name = "UltraTabPageControl8"
        '
        'CheckListDepartment
        '
        resources.ApplyResources(Me.CheckListDepartment, "CheckListDepartment")
        Me.CheckListDepartment.CheckOnClick = True
        Me.CheckListDepartment.FormattingEnabled = True
        Me.CheckListDepartment.Name = "CheckListDepartment"
        '
        'UltraTabPageControl9
        '
        Me.UltraTabPageControl9.Controls.Add(Me.GridCustom)
        resources.ApplyResources(Me.UltraTabPageControl9, "UltraTabPageControl9")
        Me.UltraTabPageControl9.Name = "UltraTabPageControl9"
        '
        'GridCustom
        '
        resources.ApplyResources(Me.GridCustom, "GridCustom")
        Me.GridCustom.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ErrorProvider.SetIconAlignment(Me.GridCustom, CType(resources.GetObject("GridCustom.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.GridCustom.Name = "GridCustom"
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.toggleApplyTexture)
        Me.UltraTabPageControl1.Controls.Add(Me.picCurve)
        Me.UltraTabPageControl1.Controls.Add(Me.picStandard)
        Me.UltraTabPageControl1.Controls.Add(Me.GroupCurvedPanel)
        Me.UltraTabPageControl1.Controls.Add(Me.GroupChamfers)
        Me.UltraTabPageControl1.Controls.Add(Me.GroupParameters)
        Me.ErrorProvider.SetIconAlignment(Me.UltraTabPageControl1, CType(resources.GetObject("UltraTabPageControl1.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.UltraTabPageControl1, "UltraTabPageControl1")
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        '
        'toggleApplyTexture
        '
        resources.ApplyResources(Me.toggleApplyTexture, "toggleApplyTexture")
        Me.toggleApplyTexture.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.toggleApplyTexture, CType(resources.GetObject("toggleApplyTexture.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.toggleApplyTexture.Name = "toggleApplyTexture"
        Me.toggleApplyTexture.UseVisualStyleBackColor = False
        '
        'picCurve
        '
        Me.picCurve.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.picCurve, CType(resources.GetObject("picCurve.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.picCurve.Image = My.Resources.Resources.pannellocurvo96x96
        resources.ApplyResources(Me.picCurve, "picCurve")
        Me.picCurve.Name = "picCurve"
        Me.picCurve.TabStop = False
        '
        'picStandard
        '
        Me.picStandard.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.picStandard, CType(resources.GetObject("picStandard.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.picStandard.Image = My.Resources.Resources.pannello96x96
        resources.ApplyResources(Me.picStandard, "picStandard")
        Me.picStandard.Name = "picStandard"
        Me.picStandard.TabStop = False
        '
        'GroupCurvedPanel
        '
        Me.GroupCurvedPanel.BackColor = System.Drawing.Color.Transparent
        Me.GroupCurvedPanel.Controls.Add(Me.ComboCurvedMode)
        Me.GroupCurvedPanel.Controls.Add(Me.ToggleCurved)
        Me.GroupCurvedPanel.Controls.Add(Me.ComboVar)
        Me.GroupCurvedPanel.Controls.Add(Me.Label9)
        Me.GroupCurvedPanel.Controls.Add(Me.Label8)
        Me.GroupCurvedPanel.Controls.Add(Me.lblVar)
        Me.GroupCurvedPanel.Controls.Add(Me.ComboDirArc)
        Me.GroupCurvedPanel.Controls.Add(Me.ComboAngleLat)
        Me.ErrorProvider.SetIconAlignment(Me.GroupCurvedPanel, CType(resources.GetObject("GroupCurvedPanel.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.GroupCurvedPanel, "GroupCurvedPanel")
        Me.GroupCurvedPanel.Name = "GroupCurvedPanel"
        Me.GroupCurvedPanel.TabStop = False
        '
        'ComboCurvedMode
        '
        Me.ComboCurvedMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboCurvedMode, "ComboCurvedMode")
        Me.ComboCurvedMode.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboCurvedMode, CType(resources.GetObject("ComboCurvedMode.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboCurvedMode.Items.AddRange(New Object() {resources.GetString("ComboCurvedMode.Items"), resources.GetString("ComboCurvedMode.Items1")})
        Me.ComboCurvedMode.Name = "ComboCurvedMode"
        '
        'ToggleCurved
        '
        resources.ApplyResources(Me.ToggleCurved, "ToggleCurved")
        Me.ToggleCurved.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.ToggleCurved, CType(resources.GetObject("ToggleCurved.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ToggleCurved.Name = "ToggleCurved"
        Me.ToggleCurved.UseVisualStyleBackColor = False
        '
        'ComboVar
        '
        resources.ApplyResources(Me.ComboVar, "ComboVar")
        Me.ComboVar.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboVar, CType(resources.GetObject("ComboVar.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboVar.Name = "ComboVar"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label9, CType(resources.GetObject("Label9.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label9.Name = "Label9"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label8, CType(resources.GetObject("Label8.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label8.Name = "Label8"
        '
        'lblVar
        '
        resources.ApplyResources(Me.lblVar, "lblVar")
        Me.lblVar.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.lblVar, CType(resources.GetObject("lblVar.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.lblVar.Name = "lblVar"
        '
        'ComboDirArc
        '
        Me.ComboDirArc.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        resources.ApplyResources(Me.ComboDirArc, "ComboDirArc")
        Me.ErrorProvider.SetIconAlignment(Me.ComboDirArc, CType(resources.GetObject("ComboDirArc.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Appearance14.Image = My.Resources.Resources.luchetto
        Me.ComboDirArc.ItemAppearance = Appearance14
        Appearance15.Image = My.Resources.Resources.ang_dir_DX
        ValueListItem2.Appearance = Appearance15
        ValueListItem2.DataValue = " "
        Appearance16.Image = My.Resources.Resources.ang_dir_SX
        ValueListItem3.Appearance = Appearance16
        ValueListItem3.DataValue = " "
        Me.ComboDirArc.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem2, ValueListItem3})
        Me.ComboDirArc.Name = "ComboDirArc"
        '
        'ComboAngleLat
        '
        Me.ComboAngleLat.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        resources.ApplyResources(Me.ComboAngleLat, "ComboAngleLat")
        Me.ErrorProvider.SetIconAlignment(Me.ComboAngleLat, CType(resources.GetObject("ComboAngleLat.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Appearance17.Image = My.Resources.Resources.luchetto
        Me.ComboAngleLat.ItemAppearance = Appearance17
        Appearance18.Image = My.Resources.Resources.ang_perp
        ValueListItem4.Appearance = Appearance18
        resources.ApplyResources(ValueListItem4, "ValueListItem3")
        ValueListItem4.ForceApplyResources = ""
        Appearance19.Image = My.Resources.Resources.ang_parall
        ValueListItem5.Appearance = Appearance19
        resources.ApplyResources(ValueListItem5, "ValueListItem4")
        ValueListItem5.ForceApplyResources = ""
        Me.ComboAngleLat.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem4, ValueListItem5})
        Me.ComboAngleLat.Name = "ComboAngleLat"
        '
        'GroupChamfers
        '
        Me.GroupChamfers.BackColor = System.Drawing.Color.Transparent
        Me.GroupChamfers.Controls.Add(Me.GroupBox5)
        Me.GroupChamfers.Controls.Add(Me.GroupBox4)
        Me.ErrorProvider.SetIconAlignment(Me.GroupChamfers, CType(resources.GetObject("GroupChamfers.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.GroupChamfers, "GroupChamfers")
        Me.GroupChamfers.Name = "GroupChamfers"
        Me.GroupChamfers.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.ComboEdgeRight)
        Me.GroupBox5.Controls.Add(Me.ComboEdgeLeft)
        Me.ErrorProvider.SetIconAlignment(Me.GroupBox5, CType(resources.GetObject("GroupBox5.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'ComboEdgeRight
        '
        Me.ComboEdgeRight.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ErrorProvider.SetIconAlignment(Me.ComboEdgeRight, CType(resources.GetObject("ComboEdgeRight.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Appearance20.Image = My.Resources.Resources.luchetto
        Me.ComboEdgeRight.ItemAppearance = Appearance20
        Appearance21.Image = My.Resources.Resources.chanfer_lat_DX
        ValueListItem6.Appearance = Appearance21
        ValueListItem6.DataValue = " "
        Appearance22.Image = My.Resources.Resources.chanfer_lat_DX_U
        ValueListItem7.Appearance = Appearance22
        ValueListItem7.DataValue = " "
        Appearance23.Image = My.Resources.Resources.chanfer_lat_DX_D
        ValueListItem8.Appearance = Appearance23
        ValueListItem8.DataValue = " "
        Me.ComboEdgeRight.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem6, ValueListItem7, ValueListItem8})
        resources.ApplyResources(Me.ComboEdgeRight, "ComboEdgeRight")
        Me.ComboEdgeRight.Name = "ComboEdgeRight"
        '
        'ComboEdgeLeft
        '
        Me.ComboEdgeLeft.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ErrorProvider.SetIconAlignment(Me.ComboEdgeLeft, CType(resources.GetObject("ComboEdgeLeft.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Appearance24.Image = My.Resources.Resources.luchetto
        Me.ComboEdgeLeft.ItemAppearance = Appearance24
        Appearance25.Image = My.Resources.Resources.chanfer_lat_SX
        ValueListItem9.Appearance = Appearance25
        ValueListItem9.DataValue = " "
        Appearance26.Image = My.Resources.Resources.chanfer_lat_SX_D
        ValueListItem10.Appearance = Appearance26
        ValueListItem10.DataValue = " "
        Appearance27.Image = My.Resources.Resources.chanfer_lat_SX_U
        ValueListItem11.Appearance = Appearance27
        ValueListItem11.DataValue = " "
        Me.ComboEdgeLeft.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem9, ValueListItem10, ValueListItem11})
        resources.ApplyResources(Me.ComboEdgeLeft, "ComboEdgeLeft")
        Me.ComboEdgeLeft.Name = "ComboEdgeLeft"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ComboEdgeBottom)
        Me.GroupBox4.Controls.Add(Me.ComboEdgeTop)
        Me.ErrorProvider.SetIconAlignment(Me.GroupBox4, CType(resources.GetObject("GroupBox4.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'ComboEdgeBottom
        '
        Me.ComboEdgeBottom.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ErrorProvider.SetIconAlignment(Me.ComboEdgeBottom, CType(resources.GetObject("ComboEdgeBottom.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Appearance28.Image = My.Resources.Resources.luchetto
        Me.ComboEdgeBottom.ItemAppearance = Appearance28
        Appearance29.Image = My.Resources.Resources.chanfer_end_down
        ValueListItem12.Appearance = Appearance29
        ValueListItem12.DataValue = " "
        Appearance30.Image = My.Resources.Resources.chanfer_end_down_DX
        ValueListItem13.Appearance = Appearance30
        ValueListItem13.DataValue = " "
        Appearance31.Image = My.Resources.Resources.chanfer_end_down_SX
        ValueListItem14.Appearance = Appearance31
        ValueListItem14.DataValue = " "
        Me.ComboEdgeBottom.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem12, ValueListItem13, ValueListItem14})
        resources.ApplyResources(Me.ComboEdgeBottom, "ComboEdgeBottom")
        Me.ComboEdgeBottom.Name = "ComboEdgeBottom"
        '
        'ComboEdgeTop
        '
        Me.ComboEdgeTop.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ErrorProvider.SetIconAlignment(Me.ComboEdgeTop, CType(resources.GetObject("ComboEdgeTop.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Appearance32.Image = My.Resources.Resources.luchetto
        Me.ComboEdgeTop.ItemAppearance = Appearance32
        Appearance33.Image = My.Resources.Resources.chanfer_end_up
        ValueListItem15.Appearance = Appearance33
        ValueListItem15.DataValue = " "
        Appearance34.Image = My.Resources.Resources.chanfer_end_up_DX
        ValueListItem16.Appearance = Appearance34
        ValueListItem16.DataValue = " "
        Appearance35.Image = My.Resources.Resources.chanfer_end_up_SX
        ValueListItem17.Appearance = Appearance35
        ValueListItem17.DataValue = " "
        Me.ComboEdgeTop.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem15, ValueListItem16, ValueListItem17})
        resources.ApplyResources(Me.ComboEdgeTop, "ComboEdgeTop")
        Me.ComboEdgeTop.Name = "ComboEdgeTop"
        '
        'GroupParameters
        '
        Me.GroupParameters.BackColor = System.Drawing.Color.Transparent
        Me.GroupParameters.Controls.Add(Me.TogglePanelS)
        Me.GroupParameters.Controls.Add(Me.ComboPanelType)
        Me.GroupParameters.Controls.Add(Me.TogglePanelH)
        Me.GroupParameters.Controls.Add(Me.ComboH)
        Me.GroupParameters.Controls.Add(Me.TogglePanelL)
        Me.GroupParameters.Controls.Add(Me.ComboL)
        Me.GroupParameters.Controls.Add(Me.PicLockL)
        Me.GroupParameters.Controls.Add(Me.ComboS)
        Me.GroupParameters.Controls.Add(Me.PicLockH)
        Me.GroupParameters.Controls.Add(Me.PicLockS)
        Me.ErrorProvider.SetIconAlignment(Me.GroupParameters, CType(resources.GetObject("GroupParameters.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.GroupParameters, "GroupParameters")
        Me.GroupParameters.Name = "GroupParameters"
        Me.GroupParameters.TabStop = False
        '
        'TogglePanelS
        '
        Appearance36.Image = My.Resources.Resources.unlock
        Me.TogglePanelS.Appearance = Appearance36
        Me.TogglePanelS.BackColor = System.Drawing.Color.Transparent
        Me.TogglePanelS.BackColorInternal = System.Drawing.Color.Transparent
        Me.TogglePanelS.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat
        Appearance37.Image = My.Resources.Resources.lock
        Me.TogglePanelS.CheckedAppearance = Appearance37
        Me.ErrorProvider.SetIconAlignment(Me.TogglePanelS, CType(resources.GetObject("TogglePanelS.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.TogglePanelS, "TogglePanelS")
        Me.TogglePanelS.Name = "TogglePanelS"
        Me.TogglePanelS.Style = Infragistics.Win.EditCheckStyle.Button
        '
        'ComboPanelType
        '
        Me.ComboPanelType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboPanelType.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboPanelType, CType(resources.GetObject("ComboPanelType.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.ComboPanelType, "ComboPanelType")
        Me.ComboPanelType.Name = "ComboPanelType"
        '
        'TogglePanelH
        '
        Appearance38.Image = My.Resources.Resources.unlock
        Me.TogglePanelH.Appearance = Appearance38
        Me.TogglePanelH.BackColor = System.Drawing.Color.Transparent
        Me.TogglePanelH.BackColorInternal = System.Drawing.Color.Transparent
        Me.TogglePanelH.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat
        Appearance39.Image = My.Resources.Resources.lock
        Me.TogglePanelH.CheckedAppearance = Appearance39
        Me.ErrorProvider.SetIconAlignment(Me.TogglePanelH, CType(resources.GetObject("TogglePanelH.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.TogglePanelH, "TogglePanelH")
        Me.TogglePanelH.Name = "TogglePanelH"
        Me.TogglePanelH.Style = Infragistics.Win.EditCheckStyle.Button
        '
        'ComboH
        '
        Me.ComboH.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboH, CType(resources.GetObject("ComboH.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.ComboH, "ComboH")
        Me.ComboH.Name = "ComboH"
        '
        'TogglePanelL
        '
        Appearance40.Image = My.Resources.Resources.unlock
        Me.TogglePanelL.Appearance = Appearance40
        Me.TogglePanelL.BackColor = System.Drawing.Color.Transparent
        Me.TogglePanelL.BackColorInternal = System.Drawing.Color.Transparent
        Me.TogglePanelL.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat
        Appearance41.Image = My.Resources.Resources.lock
        Me.TogglePanelL.CheckedAppearance = Appearance41
        Me.ErrorProvider.SetIconAlignment(Me.TogglePanelL, CType(resources.GetObject("TogglePanelL.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.TogglePanelL, "TogglePanelL")
        Me.TogglePanelL.Name = "TogglePanelL"
        Me.TogglePanelL.Style = Infragistics.Win.EditCheckStyle.Button
        '
        'ComboL
        '
        Me.ComboL.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboL, CType(resources.GetObject("ComboL.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.ComboL, "ComboL")
        Me.ComboL.Name = "ComboL"
        '
        'PicLockL
        '
        Me.PicLockL.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.PicLockL, CType(resources.GetObject("PicLockL.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.PicLockL.Image = My.Resources.Resources.luchetto
        resources.ApplyResources(Me.PicLockL, "PicLockL")
        Me.PicLockL.Name = "PicLockL"
        Me.PicLockL.TabStop = False
        Me.ToolTip.SetToolTip(Me.PicLockL, resources.GetString("PicLockL.ToolTip"))
        '
        'ComboS
        '
        Me.ComboS.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboS, CType(resources.GetObject("ComboS.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.ComboS, "ComboS")
        Me.ComboS.Name = "ComboS"
        '
        'PicLockH
        '
        Me.PicLockH.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.PicLockH, CType(resources.GetObject("PicLockH.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.PicLockH.Image = My.Resources.Resources.luchetto
        resources.ApplyResources(Me.PicLockH, "PicLockH")
        Me.PicLockH.Name = "PicLockH"
        Me.PicLockH.TabStop = False
        Me.ToolTip.SetToolTip(Me.PicLockH, resources.GetString("PicLockH.ToolTip"))
        '
        'PicLockS
        '
        Me.PicLockS.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.PicLockS, CType(resources.GetObject("PicLockS.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.PicLockS.Image = My.Resources.Resources.luchetto
        resources.ApplyResources(Me.PicLockS, "PicLockS")
        Me.PicLockS.Name = "PicLockS"
        Me.PicLockS.TabStop = False
        Me.ToolTip.SetToolTip(Me.PicLockS, resources.GetString("PicLockS.ToolTip"))
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.TabDataPanel)
        Me.UltraTabPageControl2.Controls.Add(Me.ToggleAutoDescr)
        Me.UltraTabPageControl2.Controls.Add(Me.ToggleAutoCode)
        Me.UltraTabPageControl2.Controls.Add(Me.txtPricePanel)
        Me.UltraTabPageControl2.Controls.Add(Me.ComboUnitPanel)
        Me.UltraTabPageControl2.Controls.Add(Me.txtDescription)
        Me.UltraTabPageControl2.Controls.Add(Me.txtPartNumber)
        Me.UltraTabPageControl2.Controls.Add(Me.Label29)
        Me.UltraTabPageControl2.Controls.Add(Me.Label28)
        Me.UltraTabPageControl2.Controls.Add(Me.Label6)
        Me.UltraTabPageControl2.Controls.Add(Me.lblPartNumber)
        Me.UltraTabPageControl2.Controls.Add(Me.Label43)
        Me.UltraTabPageControl2.Controls.Add(Me.ComboCategory)
        Me.ErrorProvider.SetIconAlignment(Me.UltraTabPageControl2, CType(resources.GetObject("UltraTabPageControl2.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.UltraTabPageControl2, "UltraTabPageControl2")
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        '
        'TabDataPanel
        '
        resources.ApplyResources(Me.TabDataPanel, "TabDataPanel")
        Appearance42.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
        Me.TabDataPanel.Appearance = Appearance42
        Me.TabDataPanel.Controls.Add(Me.UltraTabSharedControlsPage5)
        Me.TabDataPanel.Controls.Add(Me.UltraTabPageControl8)
        Me.TabDataPanel.Controls.Add(Me.UltraTabPageControl9)
        Me.TabDataPanel.Name = "TabDataPanel"
        Me.TabDataPanel.SharedControlsPage = Me.UltraTabSharedControlsPage5
        UltraTab7.TabPage = Me.UltraTabPageControl8
        resources.ApplyResources(UltraTab7, "UltraTab7")
        UltraTab7.ForceApplyResources = ""
        UltraTab8.TabPage = Me.UltraTabPageControl9
        resources.ApplyResources(UltraTab8, "UltraTab8")
        UltraTab8.ForceApplyResources = ""
        Me.TabDataPanel.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab7, UltraTab8})
        '
        'UltraTabSharedControlsPage5
        '
        resources.ApplyResources(Me.UltraTabSharedControlsPage5, "UltraTabSharedControlsPage5")
        Me.UltraTabSharedControlsPage5.Name = "UltraTabSharedControlsPage5"
        '
        'ToggleAutoDescr
        '
        resources.ApplyResources(Me.ToggleAutoDescr, "ToggleAutoDescr")
        Me.ToggleAutoDescr.BackColor = System.Drawing.Color.Transparent
        Me.ToggleAutoDescr.Checked = True
        Me.ToggleAutoDescr.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ErrorProvider.SetIconAlignment(Me.ToggleAutoDescr, CType(resources.GetObject("ToggleAutoDescr.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ToggleAutoDescr.Name = "ToggleAutoDescr"
        Me.ToolTip.SetToolTip(Me.ToggleAutoDescr, resources.GetString("ToggleAutoDescr.ToolTip"))
        Me.ToggleAutoDescr.UseVisualStyleBackColor = False
        '
        'ToggleAutoCode
        '
        resources.ApplyResources(Me.ToggleAutoCode, "ToggleAutoCode")
        Me.ToggleAutoCode.BackColor = System.Drawing.Color.Transparent
        Me.ToggleAutoCode.Checked = True
        Me.ToggleAutoCode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ErrorProvider.SetIconAlignment(Me.ToggleAutoCode, CType(resources.GetObject("ToggleAutoCode.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ToggleAutoCode.Name = "ToggleAutoCode"
        Me.ToolTip.SetToolTip(Me.ToggleAutoCode, resources.GetString("ToggleAutoCode.ToolTip"))
        Me.ToggleAutoCode.UseVisualStyleBackColor = False
        '
        'txtPricePanel
        '
        resources.ApplyResources(Me.txtPricePanel, "txtPricePanel")
        Me.ErrorProvider.SetIconAlignment(Me.txtPricePanel, CType(resources.GetObject("txtPricePanel.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.txtPricePanel.Name = "txtPricePanel"
        '
        'ComboUnitPanel
        '
        Me.ComboUnitPanel.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboUnitPanel, CType(resources.GetObject("ComboUnitPanel.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.ComboUnitPanel, "ComboUnitPanel")
        Me.ComboUnitPanel.Name = "ComboUnitPanel"
        '
        'txtDescription
        '
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.ErrorProvider.SetIconAlignment(Me.txtDescription, CType(resources.GetObject("txtDescription.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.txtDescription.Name = "txtDescription"
        '
        'txtPartNumber
        '
        resources.ApplyResources(Me.txtPartNumber, "txtPartNumber")
        Me.ErrorProvider.SetIconAlignment(Me.txtPartNumber, CType(resources.GetObject("txtPartNumber.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.txtPartNumber.Name = "txtPartNumber"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label29, CType(resources.GetObject("Label29.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label29.Name = "Label29"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label28, CType(resources.GetObject("Label28.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label28.Name = "Label28"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label6, CType(resources.GetObject("Label6.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label6.Name = "Label6"
        '
        'lblPartNumber
        '
        Me.lblPartNumber.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.lblPartNumber, CType(resources.GetObject("lblPartNumber.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.lblPartNumber.Image = My.Resources.Resources.unlock
        resources.ApplyResources(Me.lblPartNumber, "lblPartNumber")
        Me.lblPartNumber.Name = "lblPartNumber"
        Me.ToolTip.SetToolTip(Me.lblPartNumber, resources.GetString("lblPartNumber.ToolTip"))
        '
        'Label43
        '
        resources.ApplyResources(Me.Label43, "Label43")
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label43, CType(resources.GetObject("Label43.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label43.Name = "Label43"
        '
        'ComboCategory
        '
        resources.ApplyResources(Me.ComboCategory, "ComboCategory")
        Me.ComboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboCategory.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboCategory, CType(resources.GetObject("ComboCategory.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboCategory.Name = "ComboCategory"
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.PicDirL)
        Me.UltraTabPageControl3.Controls.Add(Me.PicDirH)
        Me.UltraTabPageControl3.Controls.Add(Me.PicDirNone)
        Me.UltraTabPageControl3.Controls.Add(Me.GroupBox7)
        Me.UltraTabPageControl3.Controls.Add(Me.GroupBox6)
        Me.ErrorProvider.SetIconAlignment(Me.UltraTabPageControl3, CType(resources.GetObject("UltraTabPageControl3.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.UltraTabPageControl3, "UltraTabPageControl3")
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        '
        'PicDirL
        '
        Me.PicDirL.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.PicDirL, CType(resources.GetObject("PicDirL.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.PicDirL.Image = My.Resources.Resources.pannelloVENAL96x96
        resources.ApplyResources(Me.PicDirL, "PicDirL")
        Me.PicDirL.Name = "PicDirL"
        Me.PicDirL.TabStop = False
        '
        'PicDirH
        '
        Me.PicDirH.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.PicDirH, CType(resources.GetObject("PicDirH.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.PicDirH.Image = My.Resources.Resources.pannelloVENAH96x96
        resources.ApplyResources(Me.PicDirH, "PicDirH")
        Me.PicDirH.Name = "PicDirH"
        Me.PicDirH.TabStop = False
        '
        'PicDirNone
        '
        Me.PicDirNone.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.PicDirNone, CType(resources.GetObject("PicDirNone.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.PicDirNone.Image = My.Resources.Resources.pannello96x961
        resources.ApplyResources(Me.PicDirNone, "PicDirNone")
        Me.PicDirNone.Name = "PicDirNone"
        Me.PicDirNone.TabStop = False
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox7.Controls.Add(Me.Label37)
        Me.GroupBox7.Controls.Add(Me.txtDiscardPanel)
        Me.GroupBox7.Controls.Add(Me.Label7)
        Me.GroupBox7.Controls.Add(Me.Label10)
        Me.GroupBox7.Controls.Add(Me.Label30)
        Me.GroupBox7.Controls.Add(Me.Label11)
        Me.GroupBox7.Controls.Add(Me.txtMaggL)
        Me.GroupBox7.Controls.Add(Me.txtMaggS)
        Me.GroupBox7.Controls.Add(Me.txtMaggH)
        Me.GroupBox7.Controls.Add(Me.ComboMaggS)
        Me.GroupBox7.Controls.Add(Me.ComboMaggL)
        Me.GroupBox7.Controls.Add(Me.ComboMaggH)
        Me.ErrorProvider.SetIconAlignment(Me.GroupBox7, CType(resources.GetObject("GroupBox7.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label37, CType(resources.GetObject("Label37.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label37.Name = "Label37"
        '
        'txtDiscardPanel
        '
        Me.ErrorProvider.SetIconAlignment(Me.txtDiscardPanel, CType(resources.GetObject("txtDiscardPanel.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.txtDiscardPanel, "txtDiscardPanel")
        Me.txtDiscardPanel.Name = "txtDiscardPanel"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label7, CType(resources.GetObject("Label7.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label7.Name = "Label7"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label10, CType(resources.GetObject("Label10.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label10.Name = "Label10"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label30, CType(resources.GetObject("Label30.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label30.Name = "Label30"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label11, CType(resources.GetObject("Label11.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label11.Name = "Label11"
        '
        'txtMaggL
        '
        Me.ErrorProvider.SetIconAlignment(Me.txtMaggL, CType(resources.GetObject("txtMaggL.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.txtMaggL, "txtMaggL")
        Me.txtMaggL.Name = "txtMaggL"
        '
        'txtMaggS
        '
        Me.ErrorProvider.SetIconAlignment(Me.txtMaggS, CType(resources.GetObject("txtMaggS.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.txtMaggS, "txtMaggS")
        Me.txtMaggS.Name = "txtMaggS"
        '
        'txtMaggH
        '
        Me.ErrorProvider.SetIconAlignment(Me.txtMaggH, CType(resources.GetObject("txtMaggH.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.txtMaggH, "txtMaggH")
        Me.txtMaggH.Name = "txtMaggH"
        '
        'ComboMaggS
        '
        Me.ComboMaggS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMaggS.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboMaggS, CType(resources.GetObject("ComboMaggS.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.ComboMaggS, "ComboMaggS")
        Me.ComboMaggS.Name = "ComboMaggS"
        '
        'ComboMaggL
        '
        Me.ComboMaggL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMaggL.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboMaggL, CType(resources.GetObject("ComboMaggL.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.ComboMaggL, "ComboMaggL")
        Me.ComboMaggL.Name = "ComboMaggL"
        '
        'ComboMaggH
        '
        Me.ComboMaggH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMaggH.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboMaggH, CType(resources.GetObject("ComboMaggH.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.ComboMaggH, "ComboMaggH")
        Me.ComboMaggH.Name = "ComboMaggH"
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox6.Controls.Add(Me.btnTurnTexture)
        Me.GroupBox6.Controls.Add(Me.OptGrainDirNone)
        Me.GroupBox6.Controls.Add(Me.OptGrainDirL)
        Me.GroupBox6.Controls.Add(Me.OptGrainDirH)
        Me.ErrorProvider.SetIconAlignment(Me.GroupBox6, CType(resources.GetObject("GroupBox6.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'btnTurnTexture
        '
        Me.ErrorProvider.SetIconAlignment(Me.btnTurnTexture, CType(resources.GetObject("btnTurnTexture.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.btnTurnTexture, "btnTurnTexture")
        Me.btnTurnTexture.Name = "btnTurnTexture"
        Me.btnTurnTexture.UseVisualStyleBackColor = True
        '
        'OptGrainDirNone
        '
        resources.ApplyResources(Me.OptGrainDirNone, "OptGrainDirNone")
        Me.OptGrainDirNone.Checked = True
        Me.ErrorProvider.SetIconAlignment(Me.OptGrainDirNone, CType(resources.GetObject("OptGrainDirNone.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.OptGrainDirNone.Name = "OptGrainDirNone"
        Me.OptGrainDirNone.TabStop = True
        Me.OptGrainDirNone.UseVisualStyleBackColor = True
        '
        'OptGrainDirL
        '
        resources.ApplyResources(Me.OptGrainDirL, "OptGrainDirL")
        Me.ErrorProvider.SetIconAlignment(Me.OptGrainDirL, CType(resources.GetObject("OptGrainDirL.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.OptGrainDirL.Name = "OptGrainDirL"
        Me.OptGrainDirL.UseVisualStyleBackColor = True
        '
        'OptGrainDirH
        '
        resources.ApplyResources(Me.OptGrainDirH, "OptGrainDirH")
        Me.ErrorProvider.SetIconAlignment(Me.OptGrainDirH, CType(resources.GetObject("OptGrainDirH.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.OptGrainDirH.Name = "OptGrainDirH"
        Me.OptGrainDirH.UseVisualStyleBackColor = True
        '
        'UltraTabPageControl4
        '
        Me.UltraTabPageControl4.Controls.Add(Me.ComboCatMatCover)
        Me.UltraTabPageControl4.Controls.Add(Me.Label44)
        Me.UltraTabPageControl4.Controls.Add(Me.btnTurnCoverTexture)
        Me.UltraTabPageControl4.Controls.Add(Me.Label19)
        Me.UltraTabPageControl4.Controls.Add(Me.ComboGrainCover)
        Me.UltraTabPageControl4.Controls.Add(Me.Label20)
        Me.UltraTabPageControl4.Controls.Add(Me.ComboCoverPos)
        Me.UltraTabPageControl4.Controls.Add(Me.txtMatTypesCover)
        Me.UltraTabPageControl4.Controls.Add(Me.txtMaterialCover)
        Me.UltraTabPageControl4.Controls.Add(Me.txtPriceCover)
        Me.UltraTabPageControl4.Controls.Add(Me.Label33)
        Me.UltraTabPageControl4.Controls.Add(Me.ComboUnitCover)
        Me.UltraTabPageControl4.Controls.Add(Me.Label32)
        Me.UltraTabPageControl4.Controls.Add(Me.ComboSCover)
        Me.UltraTabPageControl4.Controls.Add(Me.ToggleIsCoverInAddiction)
        Me.UltraTabPageControl4.Controls.Add(Me.PicPreviewCover)
        Me.UltraTabPageControl4.Controls.Add(Me.GroupBox8)
        Me.UltraTabPageControl4.Controls.Add(Me.Label18)
        Me.UltraTabPageControl4.Controls.Add(Me.Label13)
        Me.UltraTabPageControl4.Controls.Add(Me.Label14)
        Me.UltraTabPageControl4.Controls.Add(Me.ComboMaterialCover)
        Me.UltraTabPageControl4.Controls.Add(Me.ComboMatTypesCover)
        Me.ErrorProvider.SetIconAlignment(Me.UltraTabPageControl4, CType(resources.GetObject("UltraTabPageControl4.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.UltraTabPageControl4, "UltraTabPageControl4")
        Me.UltraTabPageControl4.Name = "UltraTabPageControl4"
        '
        'ComboCatMatCover
        '
        resources.ApplyResources(Me.ComboCatMatCover, "ComboCatMatCover")
        Me.ComboCatMatCover.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboCatMatCover.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboCatMatCover, CType(resources.GetObject("ComboCatMatCover.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboCatMatCover.Name = "ComboCatMatCover"
        Me.ComboCatMatCover.Sorted = True
        '
        'Label44
        '
        resources.ApplyResources(Me.Label44, "Label44")
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label44, CType(resources.GetObject("Label44.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label44.Name = "Label44"
        '
        'btnTurnCoverTexture
        '
        resources.ApplyResources(Me.btnTurnCoverTexture, "btnTurnCoverTexture")
        Me.ErrorProvider.SetIconAlignment(Me.btnTurnCoverTexture, CType(resources.GetObject("btnTurnCoverTexture.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.btnTurnCoverTexture.Name = "btnTurnCoverTexture"
        Me.btnTurnCoverTexture.UseVisualStyleBackColor = True
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label19, CType(resources.GetObject("Label19.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label19.Name = "Label19"
        '
        'ComboGrainCover
        '
        Me.ComboGrainCover.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboGrainCover, "ComboGrainCover")
        Me.ComboGrainCover.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboGrainCover, CType(resources.GetObject("ComboGrainCover.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboGrainCover.Items.AddRange(New Object() {resources.GetString("ComboGrainCover.Items"), resources.GetString("ComboGrainCover.Items1"), resources.GetString("ComboGrainCover.Items2")})
        Me.ComboGrainCover.Name = "ComboGrainCover"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label20, CType(resources.GetObject("Label20.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label20.Name = "Label20"
        '
        'ComboCoverPos
        '
        resources.ApplyResources(Me.ComboCoverPos, "ComboCoverPos")
        Me.ComboCoverPos.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboCoverPos, CType(resources.GetObject("ComboCoverPos.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboCoverPos.Name = "ComboCoverPos"
        '
        'txtMatTypesCover
        '
        Me.ErrorProvider.SetIconAlignment(Me.txtMatTypesCover, CType(resources.GetObject("txtMatTypesCover.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.txtMatTypesCover, "txtMatTypesCover")
        Me.txtMatTypesCover.Name = "txtMatTypesCover"
        Me.txtMatTypesCover.ReadOnly = True
        '
        'txtMaterialCover
        '
        Me.ErrorProvider.SetIconAlignment(Me.txtMaterialCover, CType(resources.GetObject("txtMaterialCover.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.txtMaterialCover, "txtMaterialCover")
        Me.txtMaterialCover.Name = "txtMaterialCover"
        Me.txtMaterialCover.ReadOnly = True
        '
        'txtPriceCover
        '
        resources.ApplyResources(Me.txtPriceCover, "txtPriceCover")
        Me.ErrorProvider.SetIconAlignment(Me.txtPriceCover, CType(resources.GetObject("txtPriceCover.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.txtPriceCover.Name = "txtPriceCover"
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label33, CType(resources.GetObject("Label33.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label33.Name = "Label33"
        '
        'ComboUnitCover
        '
        resources.ApplyResources(Me.ComboUnitCover, "ComboUnitCover")
        Me.ComboUnitCover.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboUnitCover, CType(resources.GetObject("ComboUnitCover.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboUnitCover.Name = "ComboUnitCover"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label32, CType(resources.GetObject("Label32.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label32.Name = "Label32"
        '
        'ComboSCover
        '
        resources.ApplyResources(Me.ComboSCover, "ComboSCover")
        Me.ComboSCover.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboSCover, CType(resources.GetObject("ComboSCover.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboSCover.Name = "ComboSCover"
        '
        'ToggleIsCoverInAddiction
        '
        resources.ApplyResources(Me.ToggleIsCoverInAddiction, "ToggleIsCoverInAddiction")
        Me.ToggleIsCoverInAddiction.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.ToggleIsCoverInAddiction, CType(resources.GetObject("ToggleIsCoverInAddiction.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ToggleIsCoverInAddiction.Name = "ToggleIsCoverInAddiction"
        Me.ToggleIsCoverInAddiction.UseVisualStyleBackColor = False
        '
        'PicPreviewCover
        '
        Me.PicPreviewCover.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.PicPreviewCover, CType(resources.GetObject("PicPreviewCover.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.PicPreviewCover.Image = My.Resources.Resources.pannelloCOVER96x96
        resources.ApplyResources(Me.PicPreviewCover, "PicPreviewCover")
        Me.PicPreviewCover.Name = "PicPreviewCover"
        Me.PicPreviewCover.TabStop = False
        '
        'GroupBox8
        '
        Me.GroupBox8.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox8.Controls.Add(Me.Label38)
        Me.GroupBox8.Controls.Add(Me.txtDiscardCover)
        Me.GroupBox8.Controls.Add(Me.Label31)
        Me.GroupBox8.Controls.Add(Me.Label15)
        Me.GroupBox8.Controls.Add(Me.Label16)
        Me.GroupBox8.Controls.Add(Me.Label17)
        Me.GroupBox8.Controls.Add(Me.txtMaggLCover)
        Me.GroupBox8.Controls.Add(Me.txtMaggSCover)
        Me.GroupBox8.Controls.Add(Me.txtMaggHCover)
        Me.GroupBox8.Controls.Add(Me.ComboMaggSCover)
        Me.GroupBox8.Controls.Add(Me.ComboMaggLCover)
        Me.GroupBox8.Controls.Add(Me.ComboMaggHCover)
        Me.ErrorProvider.SetIconAlignment(Me.GroupBox8, CType(resources.GetObject("GroupBox8.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label38, CType(resources.GetObject("Label38.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label38.Name = "Label38"
        '
        'txtDiscardCover
        '
        resources.ApplyResources(Me.txtDiscardCover, "txtDiscardCover")
        Me.ErrorProvider.SetIconAlignment(Me.txtDiscardCover, CType(resources.GetObject("txtDiscardCover.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.txtDiscardCover.Name = "txtDiscardCover"
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label31, CType(resources.GetObject("Label31.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label31.Name = "Label31"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label15, CType(resources.GetObject("Label15.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label15.Name = "Label15"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label16, CType(resources.GetObject("Label16.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label16.Name = "Label16"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label17, CType(resources.GetObject("Label17.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label17.Name = "Label17"
        '
        'txtMaggLCover
        '
        resources.ApplyResources(Me.txtMaggLCover, "txtMaggLCover")
        Me.ErrorProvider.SetIconAlignment(Me.txtMaggLCover, CType(resources.GetObject("txtMaggLCover.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.txtMaggLCover.Name = "txtMaggLCover"
        '
        'txtMaggSCover
        '
        resources.ApplyResources(Me.txtMaggSCover, "txtMaggSCover")
        Me.ErrorProvider.SetIconAlignment(Me.txtMaggSCover, CType(resources.GetObject("txtMaggSCover.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.txtMaggSCover.Name = "txtMaggSCover"
        '
        'txtMaggHCover
        '
        resources.ApplyResources(Me.txtMaggHCover, "txtMaggHCover")
        Me.ErrorProvider.SetIconAlignment(Me.txtMaggHCover, CType(resources.GetObject("txtMaggHCover.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.txtMaggHCover.Name = "txtMaggHCover"
        '
        'ComboMaggSCover
        '
        Me.ComboMaggSCover.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboMaggSCover, "ComboMaggSCover")
        Me.ComboMaggSCover.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboMaggSCover, CType(resources.GetObject("ComboMaggSCover.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboMaggSCover.Name = "ComboMaggSCover"
        '
        'ComboMaggLCover
        '
        Me.ComboMaggLCover.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboMaggLCover, "ComboMaggLCover")
        Me.ComboMaggLCover.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboMaggLCover, CType(resources.GetObject("ComboMaggLCover.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboMaggLCover.Name = "ComboMaggLCover"
        '
        'ComboMaggHCover
        '
        Me.ComboMaggHCover.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboMaggHCover, "ComboMaggHCover")
        Me.ComboMaggHCover.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboMaggHCover, CType(resources.GetObject("ComboMaggHCover.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboMaggHCover.Name = "ComboMaggHCover"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label18, CType(resources.GetObject("Label18.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label18.Name = "Label18"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label13, CType(resources.GetObject("Label13.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label13.Name = "Label13"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label14, CType(resources.GetObject("Label14.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label14.Name = "Label14"
        '
        'ComboMaterialCover
        '
        resources.ApplyResources(Me.ComboMaterialCover, "ComboMaterialCover")
        Appearance43.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMaterialCover.Appearance = Appearance43
        Me.ComboMaterialCover.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.ComboMaterialCover.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        Me.ComboMaterialCover.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMaterialCover.LimitToList = True
        Me.ComboMaterialCover.MaxDropDownItems = 20
        Me.ComboMaterialCover.Name = "ComboMaterialCover"
        Me.ComboMaterialCover.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        '
        'ComboMatTypesCover
        '
        resources.ApplyResources(Me.ComboMatTypesCover, "ComboMatTypesCover")
        Appearance44.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMatTypesCover.Appearance = Appearance44
        Me.ComboMatTypesCover.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.ComboMatTypesCover.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        Me.ComboMatTypesCover.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMatTypesCover.LimitToList = True
        Me.ComboMatTypesCover.MaxDropDownItems = 20
        Me.ComboMatTypesCover.Name = "ComboMatTypesCover"
        Me.ComboMatTypesCover.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        '
        'UltraTabPageControl10
        '
        Me.UltraTabPageControl10.Controls.Add(Me.CheckListTreatmentCover)
        resources.ApplyResources(Me.UltraTabPageControl10, "UltraTabPageControl10")
        Me.UltraTabPageControl10.Name = "UltraTabPageControl10"
        '
        'CheckListTreatmentCover
        '
        resources.ApplyResources(Me.CheckListTreatmentCover, "CheckListTreatmentCover")
        Me.CheckListTreatmentCover.CheckOnClick = True
        Me.CheckListTreatmentCover.FormattingEnabled = True
        Me.CheckListTreatmentCover.Name = "CheckListTreatmentCover"
        '
        'UltraTabPageControl5
        '
        Me.UltraTabPageControl5.Controls.Add(Me.ComboMatTypesBorder)
        Me.UltraTabPageControl5.Controls.Add(Me.ComboCatMatBorder)
        Me.UltraTabPageControl5.Controls.Add(Me.Label45)
        Me.UltraTabPageControl5.Controls.Add(Me.Label42)
        Me.UltraTabPageControl5.Controls.Add(Me.ComboBorderPos)
        Me.UltraTabPageControl5.Controls.Add(Me.txtMatTypesBorder)
        Me.UltraTabPageControl5.Controls.Add(Me.txtMaterialBorder)
        Me.UltraTabPageControl5.Controls.Add(Me.PicPreviewBorderDown)
        Me.UltraTabPageControl5.Controls.Add(Me.Label41)
        Me.UltraTabPageControl5.Controls.Add(Me.Label40)
        Me.UltraTabPageControl5.Controls.Add(Me.ComboStartMode)
        Me.UltraTabPageControl5.Controls.Add(Me.ComboEndMode)
        Me.UltraTabPageControl5.Controls.Add(Me.txtPriceBorder)
        Me.UltraTabPageControl5.Controls.Add(Me.Label36)
        Me.UltraTabPageControl5.Controls.Add(Me.ComboUnitBorder)
        Me.UltraTabPageControl5.Controls.Add(Me.Label35)
        Me.UltraTabPageControl5.Controls.Add(Me.ComboOrder)
        Me.UltraTabPageControl5.Controls.Add(Me.Label27)
        Me.UltraTabPageControl5.Controls.Add(Me.ComboSBorder)
        Me.UltraTabPageControl5.Controls.Add(Me.ToggleIsBorderInAddiction)
        Me.UltraTabPageControl5.Controls.Add(Me.PicPreviewBorderUp)
        Me.UltraTabPageControl5.Controls.Add(Me.GroupBox9)
        Me.UltraTabPageControl5.Controls.Add(Me.Label24)
        Me.UltraTabPageControl5.Controls.Add(Me.Label25)
        Me.UltraTabPageControl5.Controls.Add(Me.Label26)
        Me.UltraTabPageControl5.Controls.Add(Me.ComboMaterialBorder)
        Me.ErrorProvider.SetIconAlignment(Me.UltraTabPageControl5, CType(resources.GetObject("UltraTabPageControl5.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.UltraTabPageControl5, "UltraTabPageControl5")
        Me.UltraTabPageControl5.Name = "UltraTabPageControl5"
        '
        'ComboMatTypesBorder
        '
        resources.ApplyResources(Me.ComboMatTypesBorder, "ComboMatTypesBorder")
        Appearance45.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMatTypesBorder.Appearance = Appearance45
        Me.ComboMatTypesBorder.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.ComboMatTypesBorder.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        Me.ComboMatTypesBorder.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMatTypesBorder.LimitToList = True
        Me.ComboMatTypesBorder.MaxDropDownItems = 20
        Me.ComboMatTypesBorder.Name = "ComboMatTypesBorder"
        Me.ComboMatTypesBorder.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        '
        'ComboCatMatBorder
        '
        resources.ApplyResources(Me.ComboCatMatBorder, "ComboCatMatBorder")
        Me.ComboCatMatBorder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboCatMatBorder.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboCatMatBorder, CType(resources.GetObject("ComboCatMatBorder.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboCatMatBorder.Name = "ComboCatMatBorder"
        Me.ComboCatMatBorder.Sorted = True
        '
        'Label45
        '
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label45, CType(resources.GetObject("Label45.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label45.Name = "Label45"
        '
        'Label42
        '
        resources.ApplyResources(Me.Label42, "Label42")
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label42, CType(resources.GetObject("Label42.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label42.Name = "Label42"
        '
        'ComboBorderPos
        '
        resources.ApplyResources(Me.ComboBorderPos, "ComboBorderPos")
        Me.ComboBorderPos.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboBorderPos, CType(resources.GetObject("ComboBorderPos.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboBorderPos.Name = "ComboBorderPos"
        '
        'txtMatTypesBorder
        '
        Me.ErrorProvider.SetIconAlignment(Me.txtMatTypesBorder, CType(resources.GetObject("txtMatTypesBorder.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.txtMatTypesBorder, "txtMatTypesBorder")
        Me.txtMatTypesBorder.Name = "txtMatTypesBorder"
        Me.txtMatTypesBorder.ReadOnly = True
        '
        'txtMaterialBorder
        '
        resources.ApplyResources(Me.txtMaterialBorder, "txtMaterialBorder")
        Me.ErrorProvider.SetIconAlignment(Me.txtMaterialBorder, CType(resources.GetObject("txtMaterialBorder.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.txtMaterialBorder.Name = "txtMaterialBorder"
        Me.txtMaterialBorder.ReadOnly = True
        '
        'PicPreviewBorderDown
        '
        Me.PicPreviewBorderDown.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.PicPreviewBorderDown, CType(resources.GetObject("PicPreviewBorderDown.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.PicPreviewBorderDown.Image = My.Resources.Resources.bordo_inf_00
        resources.ApplyResources(Me.PicPreviewBorderDown, "PicPreviewBorderDown")
        Me.PicPreviewBorderDown.Name = "PicPreviewBorderDown"
        Me.PicPreviewBorderDown.TabStop = False
        '
        'Label41
        '
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.ForeColor = System.Drawing.Color.Red
        Me.ErrorProvider.SetIconAlignment(Me.Label41, CType(resources.GetObject("Label41.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label41.Name = "Label41"
        '
        'Label40
        '
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.ForeColor = System.Drawing.Color.DarkGreen
        Me.ErrorProvider.SetIconAlignment(Me.Label40, CType(resources.GetObject("Label40.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label40.Name = "Label40"
        '
        'ComboStartMode
        '
        resources.ApplyResources(Me.ComboStartMode, "ComboStartMode")
        Me.ComboStartMode.ForeColor = System.Drawing.Color.DarkGreen
        Me.ComboStartMode.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboStartMode, CType(resources.GetObject("ComboStartMode.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboStartMode.Name = "ComboStartMode"
        '
        'ComboEndMode
        '
        resources.ApplyResources(Me.ComboEndMode, "ComboEndMode")
        Me.ComboEndMode.ForeColor = System.Drawing.Color.DarkRed
        Me.ComboEndMode.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboEndMode, CType(resources.GetObject("ComboEndMode.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboEndMode.Name = "ComboEndMode"
        '
        'txtPriceBorder
        '
        resources.ApplyResources(Me.txtPriceBorder, "txtPriceBorder")
        Me.ErrorProvider.SetIconAlignment(Me.txtPriceBorder, CType(resources.GetObject("txtPriceBorder.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.txtPriceBorder.Name = "txtPriceBorder"
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label36, CType(resources.GetObject("Label36.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label36.Name = "Label36"
        '
        'ComboUnitBorder
        '
        resources.ApplyResources(Me.ComboUnitBorder, "ComboUnitBorder")
        Me.ComboUnitBorder.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboUnitBorder, CType(resources.GetObject("ComboUnitBorder.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboUnitBorder.Name = "ComboUnitBorder"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label35, CType(resources.GetObject("Label35.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label35.Name = "Label35"
        '
        'ComboOrder
        '
        resources.ApplyResources(Me.ComboOrder, "ComboOrder")
        Me.ComboOrder.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboOrder, CType(resources.GetObject("ComboOrder.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboOrder.Items.AddRange(New Object() {resources.GetString("ComboOrder.Items"), resources.GetString("ComboOrder.Items1"), resources.GetString("ComboOrder.Items2"), resources.GetString("ComboOrder.Items3"), resources.GetString("ComboOrder.Items4")})
        Me.ComboOrder.Name = "ComboOrder"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label27, CType(resources.GetObject("Label27.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label27.Name = "Label27"
        '
        'ComboSBorder
        '
        resources.ApplyResources(Me.ComboSBorder, "ComboSBorder")
        Me.ComboSBorder.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboSBorder, CType(resources.GetObject("ComboSBorder.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboSBorder.Name = "ComboSBorder"
        '
        'ToggleIsBorderInAddiction
        '
        resources.ApplyResources(Me.ToggleIsBorderInAddiction, "ToggleIsBorderInAddiction")
        Me.ToggleIsBorderInAddiction.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.ToggleIsBorderInAddiction, CType(resources.GetObject("ToggleIsBorderInAddiction.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ToggleIsBorderInAddiction.Name = "ToggleIsBorderInAddiction"
        Me.ToggleIsBorderInAddiction.UseVisualStyleBackColor = False
        '
        'PicPreviewBorderUp
        '
        Me.PicPreviewBorderUp.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.PicPreviewBorderUp, CType(resources.GetObject("PicPreviewBorderUp.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.PicPreviewBorderUp.Image = My.Resources.Resources.bordo_sup_00
        resources.ApplyResources(Me.PicPreviewBorderUp, "PicPreviewBorderUp")
        Me.PicPreviewBorderUp.Name = "PicPreviewBorderUp"
        Me.PicPreviewBorderUp.TabStop = False
        '
        'GroupBox9
        '
        Me.GroupBox9.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox9.Controls.Add(Me.Label39)
        Me.GroupBox9.Controls.Add(Me.txtDiscardBorder)
        Me.GroupBox9.Controls.Add(Me.Label34)
        Me.GroupBox9.Controls.Add(Me.Label21)
        Me.GroupBox9.Controls.Add(Me.Label22)
        Me.GroupBox9.Controls.Add(Me.Label23)
        Me.GroupBox9.Controls.Add(Me.txtMaggLBorder)
        Me.GroupBox9.Controls.Add(Me.txtMaggSBorder)
        Me.GroupBox9.Controls.Add(Me.txtMaggHBorder)
        Me.GroupBox9.Controls.Add(Me.ComboMaggSBorder)
        Me.GroupBox9.Controls.Add(Me.ComboMaggLBorder)
        Me.GroupBox9.Controls.Add(Me.ComboMaggHBorder)
        Me.ErrorProvider.SetIconAlignment(Me.GroupBox9, CType(resources.GetObject("GroupBox9.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.GroupBox9, "GroupBox9")
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.TabStop = False
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label39, CType(resources.GetObject("Label39.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label39.Name = "Label39"
        '
        'txtDiscardBorder
        '
        resources.ApplyResources(Me.txtDiscardBorder, "txtDiscardBorder")
        Me.ErrorProvider.SetIconAlignment(Me.txtDiscardBorder, CType(resources.GetObject("txtDiscardBorder.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.txtDiscardBorder.Name = "txtDiscardBorder"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label34, CType(resources.GetObject("Label34.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label34.Name = "Label34"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label21, CType(resources.GetObject("Label21.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label21.Name = "Label21"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label22, CType(resources.GetObject("Label22.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label22.Name = "Label22"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label23, CType(resources.GetObject("Label23.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label23.Name = "Label23"
        '
        'txtMaggLBorder
        '
        resources.ApplyResources(Me.txtMaggLBorder, "txtMaggLBorder")
        Me.ErrorProvider.SetIconAlignment(Me.txtMaggLBorder, CType(resources.GetObject("txtMaggLBorder.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.txtMaggLBorder.Name = "txtMaggLBorder"
        '
        'txtMaggSBorder
        '
        resources.ApplyResources(Me.txtMaggSBorder, "txtMaggSBorder")
        Me.ErrorProvider.SetIconAlignment(Me.txtMaggSBorder, CType(resources.GetObject("txtMaggSBorder.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.txtMaggSBorder.Name = "txtMaggSBorder"
        '
        'txtMaggHBorder
        '
        resources.ApplyResources(Me.txtMaggHBorder, "txtMaggHBorder")
        Me.ErrorProvider.SetIconAlignment(Me.txtMaggHBorder, CType(resources.GetObject("txtMaggHBorder.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.txtMaggHBorder.Name = "txtMaggHBorder"
        '
        'ComboMaggSBorder
        '
        Me.ComboMaggSBorder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboMaggSBorder, "ComboMaggSBorder")
        Me.ComboMaggSBorder.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboMaggSBorder, CType(resources.GetObject("ComboMaggSBorder.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboMaggSBorder.Name = "ComboMaggSBorder"
        '
        'ComboMaggLBorder
        '
        Me.ComboMaggLBorder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboMaggLBorder, "ComboMaggLBorder")
        Me.ComboMaggLBorder.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboMaggLBorder, CType(resources.GetObject("ComboMaggLBorder.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboMaggLBorder.Name = "ComboMaggLBorder"
        '
        'ComboMaggHBorder
        '
        Me.ComboMaggHBorder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboMaggHBorder, "ComboMaggHBorder")
        Me.ComboMaggHBorder.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboMaggHBorder, CType(resources.GetObject("ComboMaggHBorder.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboMaggHBorder.Name = "ComboMaggHBorder"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label24, CType(resources.GetObject("Label24.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label24.Name = "Label24"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label25, CType(resources.GetObject("Label25.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label25.Name = "Label25"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label26, CType(resources.GetObject("Label26.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label26.Name = "Label26"
        '
        'ComboMaterialBorder
        '
        resources.ApplyResources(Me.ComboMaterialBorder, "ComboMaterialBorder")
        Appearance46.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMaterialBorder.Appearance = Appearance46
        Me.ComboMaterialBorder.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.ComboMaterialBorder.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        Me.ComboMaterialBorder.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMaterialBorder.LimitToList = True
        Me.ComboMaterialBorder.MaxDropDownItems = 20
        Me.ComboMaterialBorder.Name = "ComboMaterialBorder"
        Me.ComboMaterialBorder.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        '
        'UltraTabPageControl11
        '
        Me.UltraTabPageControl11.Controls.Add(Me.CheckListTreatmentBorder)
        resources.ApplyResources(Me.UltraTabPageControl11, "UltraTabPageControl11")
        Me.UltraTabPageControl11.Name = "UltraTabPageControl11"
        '
        'CheckListTreatmentBorder
        '
        resources.ApplyResources(Me.CheckListTreatmentBorder, "CheckListTreatmentBorder")
        Me.CheckListTreatmentBorder.CheckOnClick = True
        Me.CheckListTreatmentBorder.FormattingEnabled = True
        Me.CheckListTreatmentBorder.Name = "CheckListTreatmentBorder"
        '
        'UltraTabPageControl6
        '
        Me.UltraTabPageControl6.Controls.Add(Me.tsPanel)
        Me.UltraTabPageControl6.Controls.Add(Me.TreePanel)
        Me.ErrorProvider.SetIconAlignment(Me.UltraTabPageControl6, CType(resources.GetObject("UltraTabPageControl6.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.UltraTabPageControl6, "UltraTabPageControl6")
        Me.UltraTabPageControl6.Name = "UltraTabPageControl6"
        '
        'tsPanel
        '
        Me.ErrorProvider.SetIconAlignment(Me.tsPanel, CType(resources.GetObject("tsPanel.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.tsPanel.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsLblActiveConfig})
        resources.ApplyResources(Me.tsPanel, "tsPanel")
        Me.tsPanel.Name = "tsPanel"
        '
        'tsLblActiveConfig
        '
        Me.tsLblActiveConfig.Image = My.Resources.Resources.config
        Me.tsLblActiveConfig.Name = "tsLblActiveConfig"
        resources.ApplyResources(Me.tsLblActiveConfig, "tsLblActiveConfig")
        '
        'TreePanel
        '
        Me.TreePanel.HideSelection = False
        Me.ErrorProvider.SetIconAlignment(Me.TreePanel, CType(resources.GetObject("TreePanel.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.TreePanel.ImageList = Me.ImageTreePanel
        Me.TreePanel.ImageTransparentColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.TreePanel, "TreePanel")
        Me.TreePanel.Name = "TreePanel"
        Me.TreePanel.NodeConnectorColor = System.Drawing.SystemColors.ControlDark
        resources.ApplyResources(UltraTreeNode3, "UltraTreeNode3")
        UltraTreeNode3.ForceApplyResources = ""
        UltraTreeNode2.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode3})
        resources.ApplyResources(UltraTreeNode2, "UltraTreeNode2")
        UltraTreeNode2.ForceApplyResources = ""
        UltraTreeNode1.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode2})
        resources.ApplyResources(UltraTreeNode1, "UltraTreeNode1")
        UltraTreeNode1.ForceApplyResources = ""
        Me.TreePanel.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode1})
        Me.TreePanel.ShowRootLines = False
        '
        'ImageTreePanel
        '
        Me.ImageTreePanel.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.ImageTreePanel, "ImageTreePanel")
        Me.ImageTreePanel.TransparentColor = System.Drawing.Color.Transparent
        '
        'UltraTabPageControl7
        '
        Me.UltraTabPageControl7.Controls.Add(Me.TreeConfig)
        Me.UltraTabPageControl7.Controls.Add(Me.tsConfiguration)
        Me.ErrorProvider.SetIconAlignment(Me.UltraTabPageControl7, CType(resources.GetObject("UltraTabPageControl7.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.UltraTabPageControl7, "UltraTabPageControl7")
        Me.UltraTabPageControl7.Name = "UltraTabPageControl7"
        '
        'TreeConfig
        '
        Me.TreeConfig.HideSelection = False
        Me.ErrorProvider.SetIconAlignment(Me.TreeConfig, CType(resources.GetObject("TreeConfig.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.TreeConfig.ImageList = Me.ImageTreeConfig
        Me.TreeConfig.ImageTransparentColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.TreeConfig, "TreeConfig")
        Me.TreeConfig.Name = "TreeConfig"
        Me.TreeConfig.NodeConnectorColor = System.Drawing.SystemColors.ControlDark
        resources.ApplyResources(UltraTreeNode6, "UltraTreeNode6")
        UltraTreeNode6.ForceApplyResources = ""
        UltraTreeNode5.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode6})
        resources.ApplyResources(UltraTreeNode5, "UltraTreeNode5")
        UltraTreeNode5.ForceApplyResources = ""
        UltraTreeNode4.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode5})
        resources.ApplyResources(UltraTreeNode4, "UltraTreeNode4")
        UltraTreeNode4.ForceApplyResources = ""
        Me.TreeConfig.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode4})
        Override1.LabelEdit = Infragistics.Win.DefaultableBoolean.[True]
        Me.TreeConfig.Override = Override1
        Me.TreeConfig.ShowRootLines = False
        '
        'ImageTreeConfig
        '
        Me.ImageTreeConfig.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.ImageTreeConfig, "ImageTreeConfig")
        Me.ImageTreeConfig.TransparentColor = System.Drawing.Color.Transparent
        '
        'tsConfiguration
        '
        resources.ApplyResources(Me.tsConfiguration, "tsConfiguration")
        Me.ErrorProvider.SetIconAlignment(Me.tsConfiguration, CType(resources.GetObject("tsConfiguration.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.tsConfiguration.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnNewConfig, Me.tsBtnDeleteConfig, Me.tsBtnSaveConfig, Me.tsBtnApplyConfig, Me.tsBtnShowConfiguration, Me.tsBtnApplySettings})
        Me.tsConfiguration.Name = "tsConfiguration"
        '
        'tsBtnNewConfig
        '
        Me.tsBtnNewConfig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsBtnNewConfig, "tsBtnNewConfig")
        Me.tsBtnNewConfig.Name = "tsBtnNewConfig"
        '
        'tsBtnDeleteConfig
        '
        Me.tsBtnDeleteConfig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsBtnDeleteConfig, "tsBtnDeleteConfig")
        Me.tsBtnDeleteConfig.Name = "tsBtnDeleteConfig"
        '
        'tsBtnSaveConfig
        '
        Me.tsBtnSaveConfig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsBtnSaveConfig, "tsBtnSaveConfig")
        Me.tsBtnSaveConfig.Name = "tsBtnSaveConfig"
        '
        'tsBtnApplyConfig
        '
        Me.tsBtnApplyConfig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsBtnApplyConfig, "tsBtnApplyConfig")
        Me.tsBtnApplyConfig.Margin = New System.Windows.Forms.Padding(25, 1, 0, 2)
        Me.tsBtnApplyConfig.Name = "tsBtnApplyConfig"
        '
        'tsBtnShowConfiguration
        '
        Me.tsBtnShowConfiguration.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsBtnShowConfiguration.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsBtnShowConfiguration, "tsBtnShowConfiguration")
        Me.tsBtnShowConfiguration.Name = "tsBtnShowConfiguration"
        '
        'tsBtnApplySettings
        '
        Me.tsBtnApplySettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnApplySettings.Image = My.Resources.Resources.config_db
        resources.ApplyResources(Me.tsBtnApplySettings, "tsBtnApplySettings")
        Me.tsBtnApplySettings.Name = "tsBtnApplySettings"
        '
        'ComboMatTypes
        '
        resources.ApplyResources(Me.ComboMatTypes, "ComboMatTypes")
        Appearance47.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMatTypes.Appearance = Appearance47
        Me.ComboMatTypes.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.ComboMatTypes.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        Me.ComboMatTypes.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMatTypes.LimitToList = True
        Me.ComboMatTypes.MaxDropDownItems = 20
        Me.ComboMatTypes.Name = "ComboMatTypes"
        '
        'ComboMaterial
        '
        resources.ApplyResources(Me.ComboMaterial, "ComboMaterial")
        Appearance48.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMaterial.Appearance = Appearance48
        Me.ComboMaterial.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.ComboMaterial.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        Me.ComboMaterial.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMaterial.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ComboMaterial.LimitToList = True
        Me.ComboMaterial.MaxDropDownItems = 20
        Me.ComboMaterial.Name = "ComboMaterial"
        '
        'ComboMatCategory
        '
        resources.ApplyResources(Me.ComboMatCategory, "ComboMatCategory")
        Me.ComboMatCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMatCategory.FormattingEnabled = True
        Me.ErrorProvider.SetIconAlignment(Me.ComboMatCategory, CType(resources.GetObject("ComboMatCategory.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ComboMatCategory.Name = "ComboMatCategory"
        Me.ComboMatCategory.Sorted = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label5, CType(resources.GetObject("Label5.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label4, CType(resources.GetObject("Label4.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label4.Name = "Label4"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label12, CType(resources.GetObject("Label12.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label12.Name = "Label12"
        '
        'ToggleApplyToAllBorders
        '
        resources.ApplyResources(Me.ToggleApplyToAllBorders, "ToggleApplyToAllBorders")
        Me.ToggleApplyToAllBorders.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.ToggleApplyToAllBorders, CType(resources.GetObject("ToggleApplyToAllBorders.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ToggleApplyToAllBorders.Name = "ToggleApplyToAllBorders"
        Me.ToggleApplyToAllBorders.UseVisualStyleBackColor = False
        '
        'ToggleApplyToAllCovers
        '
        resources.ApplyResources(Me.ToggleApplyToAllCovers, "ToggleApplyToAllCovers")
        Me.ToggleApplyToAllCovers.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.ToggleApplyToAllCovers, CType(resources.GetObject("ToggleApplyToAllCovers.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ToggleApplyToAllCovers.Name = "ToggleApplyToAllCovers"
        Me.ToggleApplyToAllCovers.UseVisualStyleBackColor = False
        '
        'StatusStrip
        '
        resources.ApplyResources(Me.StatusStrip, "StatusStrip")
        Me.ErrorProvider.SetIconAlignment(Me.StatusStrip, CType(resources.GetObject("StatusStrip.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.StatusStrip.ImageScalingSize = New System.Drawing.Size(28, 28)
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LblStatus})
        Me.StatusStrip.Name = "StatusStrip"
        '
        'LblStatus
        '
        resources.ApplyResources(Me.LblStatus, "LblStatus")
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.Spring = True
        '
        'TabPanel
        '
        Appearance49.BackColor = System.Drawing.SystemColors.Control
        Me.TabPanel.Appearance = Appearance49
        Appearance50.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
        Me.TabPanel.ClientAreaAppearance = Appearance50
        Me.TabPanel.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.TabPanel.Controls.Add(Me.UltraTabPageControl1)
        Me.TabPanel.Controls.Add(Me.UltraTabPageControl2)
        Me.TabPanel.Controls.Add(Me.UltraTabPageControl3)
        Me.ErrorProvider.SetIconAlignment(Me.TabPanel, CType(resources.GetObject("TabPanel.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.TabPanel, "TabPanel")
        Me.TabPanel.Name = "TabPanel"
        Me.TabPanel.SharedControls.AddRange(New System.Windows.Forms.Control() {Me.ComboMatTypes, Me.ComboMatCategory, Me.Label12, Me.ComboMaterial, Me.Label4, Me.Label5})
        Me.TabPanel.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.TabPanel.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.BottomLeft
        UltraTab9.TabPage = Me.UltraTabPageControl1
        resources.ApplyResources(UltraTab9, "UltraTab9")
        UltraTab9.ForceApplyResources = ""
        UltraTab10.TabPage = Me.UltraTabPageControl2
        resources.ApplyResources(UltraTab10, "UltraTab10")
        UltraTab10.ForceApplyResources = ""
        UltraTab11.TabPage = Me.UltraTabPageControl3
        resources.ApplyResources(UltraTab11, "UltraTab11")
        UltraTab11.ForceApplyResources = ""
        Me.TabPanel.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab9, UltraTab10, UltraTab11})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.ComboMatTypes)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.ComboMatCategory)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.Label12)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.ComboMaterial)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.Label4)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.Label5)
        Me.ErrorProvider.SetIconAlignment(Me.UltraTabSharedControlsPage1, CType(resources.GetObject("UltraTabSharedControlsPage1.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.UltraTabSharedControlsPage1, "UltraTabSharedControlsPage1")
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        '
        'btnApply
        '
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.btnApply.FlatAppearance.BorderSize = 0
        Me.ErrorProvider.SetIconAlignment(Me.btnApply, CType(resources.GetObject("btnApply.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.btnApply.Name = "btnApply"
        Me.btnApply.TabStop = False
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.FlatAppearance.BorderSize = 0
        Me.ErrorProvider.SetIconAlignment(Me.btnOk, CType(resources.GetObject("btnOk.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.btnOk.Name = "btnOk"
        Me.btnOk.TabStop = False
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatAppearance.BorderSize = 0
        Me.ErrorProvider.SetIconAlignment(Me.btnCancel, CType(resources.GetObject("btnCancel.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabStop = False
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnInfo
        '
        Me.btnInfo.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.btnInfo, "btnInfo")
        Me.ErrorProvider.SetIconAlignment(Me.btnInfo, CType(resources.GetObject("btnInfo.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.TabStop = False
        Me.btnInfo.UseVisualStyleBackColor = True
        '
        'PanelRot
        '
        Me.PanelRot.Controls.Add(Me.OptRotTop)
        Me.PanelRot.Controls.Add(Me.OptRotFront)
        Me.PanelRot.Controls.Add(Me.OptRotLat)
        Me.ErrorProvider.SetIconAlignment(Me.PanelRot, CType(resources.GetObject("PanelRot.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.PanelRot, "PanelRot")
        Me.PanelRot.Name = "PanelRot"
        '
        'OptRotTop
        '
        resources.ApplyResources(Me.OptRotTop, "OptRotTop")
        Me.OptRotTop.FlatAppearance.BorderSize = 0
        Me.ErrorProvider.SetIconAlignment(Me.OptRotTop, CType(resources.GetObject("OptRotTop.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.OptRotTop.Image = My.Resources.Resources.base_32
        Me.OptRotTop.Name = "OptRotTop"
        Me.OptRotTop.UseVisualStyleBackColor = True
        '
        'OptRotFront
        '
        resources.ApplyResources(Me.OptRotFront, "OptRotFront")
        Me.OptRotFront.FlatAppearance.BorderSize = 0
        Me.ErrorProvider.SetIconAlignment(Me.OptRotFront, CType(resources.GetObject("OptRotFront.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.OptRotFront.Image = My.Resources.Resources.schiena_32
        Me.OptRotFront.Name = "OptRotFront"
        Me.OptRotFront.UseVisualStyleBackColor = True
        '
        'OptRotLat
        '
        resources.ApplyResources(Me.OptRotLat, "OptRotLat")
        Me.OptRotLat.Checked = True
        Me.OptRotLat.FlatAppearance.BorderSize = 0
        Me.ErrorProvider.SetIconAlignment(Me.OptRotLat, CType(resources.GetObject("OptRotLat.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.OptRotLat.Image = My.Resources.Resources.fianco_32
        Me.OptRotLat.Name = "OptRotLat"
        Me.OptRotLat.TabStop = True
        Me.OptRotLat.UseVisualStyleBackColor = True
        '
        'TabCover
        '
        Appearance51.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
        Me.TabCover.Appearance = Appearance51
        Me.TabCover.Controls.Add(Me.UltraTabSharedControlsPage2)
        Me.TabCover.Controls.Add(Me.UltraTabPageControl4)
        Me.TabCover.Controls.Add(Me.UltraTabPageControl10)
        Me.ErrorProvider.SetIconAlignment(Me.TabCover, CType(resources.GetObject("TabCover.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.TabCover, "TabCover")
        Me.TabCover.Name = "TabCover"
        Me.TabCover.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.TabCover.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.BottomLeft
        UltraTab5.TabPage = Me.UltraTabPageControl4
        resources.ApplyResources(UltraTab5, "UltraTab5")
        UltraTab5.ForceApplyResources = ""
        UltraTab6.TabPage = Me.UltraTabPageControl10
        resources.ApplyResources(UltraTab6, "UltraTab6")
        UltraTab6.ForceApplyResources = ""
        Me.TabCover.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab5, UltraTab6})
        '
        'UltraTabSharedControlsPage2
        '
        Me.ErrorProvider.SetIconAlignment(Me.UltraTabSharedControlsPage2, CType(resources.GetObject("UltraTabSharedControlsPage2.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.UltraTabSharedControlsPage2, "UltraTabSharedControlsPage2")
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        '
        'PanelCover
        '
        Me.PanelCover.Controls.Add(Me.ToggleCoverRef)
        Me.PanelCover.Controls.Add(Me.OptCoverOff)
        Me.PanelCover.Controls.Add(Me.OptCoverOn)
        Me.PanelCover.Controls.Add(Me.ToggleApplyToAllCovers)
        Me.ErrorProvider.SetIconAlignment(Me.PanelCover, CType(resources.GetObject("PanelCover.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.PanelCover, "PanelCover")
        Me.PanelCover.Name = "PanelCover"
        '
        'ToggleCoverRef
        '
        resources.ApplyResources(Me.ToggleCoverRef, "ToggleCoverRef")
        Me.ToggleCoverRef.FlatAppearance.BorderSize = 0
        Me.ToggleCoverRef.Image = My.Resources.Resources.CoverRef1
        Me.ToggleCoverRef.Name = "ToggleCoverRef"
        Me.ToggleCoverRef.UseVisualStyleBackColor = True
        '
        'OptCoverOff
        '
        resources.ApplyResources(Me.OptCoverOff, "OptCoverOff")
        Me.OptCoverOff.Checked = True
        Me.OptCoverOff.FlatAppearance.BorderSize = 0
        Me.ErrorProvider.SetIconAlignment(Me.OptCoverOff, CType(resources.GetObject("OptCoverOff.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.OptCoverOff.Image = My.Resources.Resources.cancel_16
        Me.OptCoverOff.Name = "OptCoverOff"
        Me.OptCoverOff.TabStop = True
        Me.OptCoverOff.UseVisualStyleBackColor = True
        '
        'OptCoverOn
        '
        resources.ApplyResources(Me.OptCoverOn, "OptCoverOn")
        Me.OptCoverOn.FlatAppearance.BorderSize = 0
        Me.ErrorProvider.SetIconAlignment(Me.OptCoverOn, CType(resources.GetObject("OptCoverOn.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.OptCoverOn.Image = My.Resources.Resources.accept_16
        Me.OptCoverOn.Name = "OptCoverOn"
        Me.OptCoverOn.UseVisualStyleBackColor = True
        '
        'TabBorder
        '
        Appearance52.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
        Me.TabBorder.Appearance = Appearance52
        Me.TabBorder.Controls.Add(Me.UltraTabSharedControlsPage3)
        Me.TabBorder.Controls.Add(Me.UltraTabPageControl5)
        Me.TabBorder.Controls.Add(Me.UltraTabPageControl11)
        Me.ErrorProvider.SetIconAlignment(Me.TabBorder, CType(resources.GetObject("TabBorder.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.TabBorder, "TabBorder")
        Me.TabBorder.Name = "TabBorder"
        Me.TabBorder.SharedControlsPage = Me.UltraTabSharedControlsPage3
        Me.TabBorder.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.BottomLeft
        UltraTab3.TabPage = Me.UltraTabPageControl5
        resources.ApplyResources(UltraTab3, "UltraTab3")
        UltraTab3.ForceApplyResources = ""
        UltraTab4.TabPage = Me.UltraTabPageControl11
        resources.ApplyResources(UltraTab4, "UltraTab4")
        UltraTab4.ForceApplyResources = ""
        Me.TabBorder.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab3, UltraTab4})
        '
        'UltraTabSharedControlsPage3
        '
        Me.ErrorProvider.SetIconAlignment(Me.UltraTabSharedControlsPage3, CType(resources.GetObject("UltraTabSharedControlsPage3.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.UltraTabSharedControlsPage3, "UltraTabSharedControlsPage3")
        Me.UltraTabSharedControlsPage3.Name = "UltraTabSharedControlsPage3"
        '
        'PanelBorder
        '
        Me.PanelBorder.Controls.Add(Me.ToggleBorderRef)
        Me.PanelBorder.Controls.Add(Me.OptBorderOff)
        Me.PanelBorder.Controls.Add(Me.OptBorderOn)
        Me.PanelBorder.Controls.Add(Me.ToggleApplyToAllBorders)
        Me.ErrorProvider.SetIconAlignment(Me.PanelBorder, CType(resources.GetObject("PanelBorder.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.PanelBorder, "PanelBorder")
        Me.PanelBorder.Name = "PanelBorder"
        '
        'ToggleBorderRef
        '
        resources.ApplyResources(Me.ToggleBorderRef, "ToggleBorderRef")
        Me.ToggleBorderRef.FlatAppearance.BorderSize = 0
        Me.ToggleBorderRef.Image = My.Resources.Resources.BorderRef
        Me.ToggleBorderRef.Name = "ToggleBorderRef"
        Me.ToggleBorderRef.UseVisualStyleBackColor = True
        '
        'OptBorderOff
        '
        resources.ApplyResources(Me.OptBorderOff, "OptBorderOff")
        Me.OptBorderOff.Checked = True
        Me.OptBorderOff.FlatAppearance.BorderSize = 0
        Me.ErrorProvider.SetIconAlignment(Me.OptBorderOff, CType(resources.GetObject("OptBorderOff.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.OptBorderOff.Image = My.Resources.Resources.cancel_16
        Me.OptBorderOff.Name = "OptBorderOff"
        Me.OptBorderOff.TabStop = True
        Me.OptBorderOff.UseVisualStyleBackColor = True
        '
        'OptBorderOn
        '
        resources.ApplyResources(Me.OptBorderOn, "OptBorderOn")
        Me.OptBorderOn.FlatAppearance.BorderSize = 0
        Me.ErrorProvider.SetIconAlignment(Me.OptBorderOn, CType(resources.GetObject("OptBorderOn.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.OptBorderOn.Image = My.Resources.Resources.accept_16
        Me.OptBorderOn.Name = "OptBorderOn"
        Me.OptBorderOn.UseVisualStyleBackColor = True
        '
        'TabTrees
        '
        Appearance53.BackColor = System.Drawing.SystemColors.Control
        Me.TabTrees.Appearance = Appearance53
        Appearance54.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
        Me.TabTrees.ClientAreaAppearance = Appearance54
        Me.TabTrees.Controls.Add(Me.UltraTabSharedControlsPage4)
        Me.TabTrees.Controls.Add(Me.UltraTabPageControl6)
        Me.TabTrees.Controls.Add(Me.UltraTabPageControl7)
        Me.ErrorProvider.SetIconAlignment(Me.TabTrees, CType(resources.GetObject("TabTrees.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.TabTrees, "TabTrees")
        Me.TabTrees.Name = "TabTrees"
        Me.TabTrees.SharedControlsPage = Me.UltraTabSharedControlsPage4
        Me.TabTrees.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.BottomLeft
        UltraTab1.TabPage = Me.UltraTabPageControl6
        resources.ApplyResources(UltraTab1, "UltraTab1")
        UltraTab1.ForceApplyResources = ""
        UltraTab2.TabPage = Me.UltraTabPageControl7
        resources.ApplyResources(UltraTab2, "UltraTab2")
        UltraTab2.ForceApplyResources = ""
        Me.TabTrees.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        '
        'UltraTabSharedControlsPage4
        '
        Me.ErrorProvider.SetIconAlignment(Me.UltraTabSharedControlsPage4, CType(resources.GetObject("UltraTabSharedControlsPage4.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.UltraTabSharedControlsPage4, "UltraTabSharedControlsPage4")
        Me.UltraTabSharedControlsPage4.Name = "UltraTabSharedControlsPage4"
        '
        'ErrorProvider
        '
        Me.ErrorProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.AlwaysBlink
        Me.ErrorProvider.ContainerControl = Me
        '
        'PanelTreatment
        '
        Me.PanelTreatment.Controls.Add(Me.btnApplyTreatment)
        Me.PanelTreatment.Controls.Add(Me.ToggleApplyTreatments)
        Me.ErrorProvider.SetIconAlignment(Me.PanelTreatment, CType(resources.GetObject("PanelTreatment.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.PanelTreatment, "PanelTreatment")
        Me.PanelTreatment.Name = "PanelTreatment"
        '
        'btnApplyTreatment
        '
        Me.btnApplyTreatment.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.btnApplyTreatment, "btnApplyTreatment")
        Me.btnApplyTreatment.Image = My.Resources.Resources.ApplyTreatment
        Me.btnApplyTreatment.Name = "btnApplyTreatment"
        Me.btnApplyTreatment.UseVisualStyleBackColor = True
        '
        'ToggleApplyTreatments
        '
        resources.ApplyResources(Me.ToggleApplyTreatments, "ToggleApplyTreatments")
        Me.ToggleApplyTreatments.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.ToggleApplyTreatments, CType(resources.GetObject("ToggleApplyTreatments.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ToggleApplyTreatments.Name = "ToggleApplyTreatments"
        Me.ToggleApplyTreatments.UseVisualStyleBackColor = False
        '
        'dlgPanel
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.PanelTreatment)
        Me.Controls.Add(Me.TabTrees)
        Me.Controls.Add(Me.PanelBorder)
        Me.Controls.Add(Me.TabBorder)
        Me.Controls.Add(Me.PanelCover)
        Me.Controls.Add(Me.TabCover)
        Me.Controls.Add(Me.PanelRot)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnInfo)
        Me.Controls.Add(Me.TabPanel)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgPanel"
        Me.ShowInTaskbar = False
        Me.UltraTabPageControl8.ResumeLayout(False)
        Me.UltraTabPageControl9.ResumeLayout(False)
        CType(Me.GridCustom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.UltraTabPageControl1.PerformLayout()
        CType(Me.picCurve, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picStandard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupCurvedPanel.ResumeLayout(False)
        Me.GroupCurvedPanel.PerformLayout()
        CType(Me.ComboDirArc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboAngleLat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupChamfers.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.ComboEdgeRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboEdgeLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.ComboEdgeBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboEdgeTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupParameters.ResumeLayout(False)
        CType(Me.TogglePanelS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TogglePanelH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TogglePanelL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicLockL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicLockH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicLockS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.UltraTabPageControl2.PerformLayout()
        CType(Me.TabDataPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabDataPanel.ResumeLayout(False)
        Me.UltraTabPageControl3.ResumeLayout(False)
        CType(Me.PicDirL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicDirH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicDirNone, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.UltraTabPageControl4.ResumeLayout(False)
        Me.UltraTabPageControl4.PerformLayout()
        CType(Me.PicPreviewCover, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        CType(Me.ComboMaterialCover, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboMatTypesCover, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl10.ResumeLayout(False)
        Me.UltraTabPageControl5.ResumeLayout(False)
        Me.UltraTabPageControl5.PerformLayout()
        CType(Me.ComboMatTypesBorder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicPreviewBorderDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicPreviewBorderUp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        CType(Me.ComboMaterialBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl11.ResumeLayout(False)
        Me.UltraTabPageControl6.ResumeLayout(False)
        Me.UltraTabPageControl6.PerformLayout()
        Me.tsPanel.ResumeLayout(False)
        Me.tsPanel.PerformLayout()
        CType(Me.TreePanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl7.ResumeLayout(False)
        Me.UltraTabPageControl7.PerformLayout()
        CType(Me.TreeConfig, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsConfiguration.ResumeLayout(False)
        Me.tsConfiguration.PerformLayout()
        CType(Me.ComboMatTypes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboMaterial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        CType(Me.TabPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPanel.ResumeLayout(False)
        Me.UltraTabSharedControlsPage1.ResumeLayout(False)
        Me.UltraTabSharedControlsPage1.PerformLayout()
        Me.PanelRot.ResumeLayout(False)
        CType(Me.TabCover, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabCover.ResumeLayout(False)
        Me.PanelCover.ResumeLayout(False)
        Me.PanelCover.PerformLayout()
        CType(Me.TabBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabBorder.ResumeLayout(False)
        Me.PanelBorder.ResumeLayout(False)
        Me.PanelBorder.PerformLayout()
        CType(Me.TabTrees, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabTrees.ResumeLayout(False)
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelTreatment.ResumeLayout(False)
        Me.PanelTreatment.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
