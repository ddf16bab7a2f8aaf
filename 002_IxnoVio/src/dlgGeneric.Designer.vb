Partial Class dlgGeneric
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgGeneric))
        Dim Appearance93 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab8 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab9 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance97 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance98 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTreeNode1 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim UltraTreeNode2 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim UltraTreeNode3 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Me.UltraTabPageControl8 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.CheckListDepartment = New System.Windows.Forms.CheckedListBox()
        Me.UltraTabPageControl9 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GridCustom = New System.Windows.Forms.DataGridView()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.toggleApplyTexture = New System.Windows.Forms.CheckBox()
        Me.picStandard = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtS = New System.Windows.Forms.TextBox()
        Me.txtH = New System.Windows.Forms.TextBox()
        Me.txtL = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.TabDataPanel = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage5 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.txtPricePanel = New System.Windows.Forms.TextBox()
        Me.ComboUnitPanel = New System.Windows.Forms.ComboBox()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.txtPartNumber = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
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
        Me.Label43 = New System.Windows.Forms.Label()
        Me.ComboMatCoverCategory = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.ComboCoverPos = New System.Windows.Forms.ComboBox()
        Me.txtMatTypesCover = New System.Windows.Forms.TextBox()
        Me.txtMaterialCover = New System.Windows.Forms.TextBox()
        Me.txtPriceCover = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.ComboUnitCover = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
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
        Me.UltraTabPageControl5 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.ComboMatBorderCategory = New System.Windows.Forms.ComboBox()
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
        Me.ComboMatTypesBorder = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ComboMatTypes = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ComboMaterial = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ComboCategory = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.LblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.TabPanel = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ComboMatCategory = New System.Windows.Forms.ComboBox()
        Me.btnInfo = New System.Windows.Forms.Button()
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.PanelCover = New System.Windows.Forms.Panel()
        Me.ToggleCoverRef = New System.Windows.Forms.CheckBox()
        Me.OptCoverOff = New System.Windows.Forms.RadioButton()
        Me.OptCoverOn = New System.Windows.Forms.RadioButton()
        Me.ToggleApplyToAllCovers = New System.Windows.Forms.CheckBox()
        Me.TabCover = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.PanelBorder = New System.Windows.Forms.Panel()
        Me.ToggleBorderRef = New System.Windows.Forms.CheckBox()
        Me.OptBorderOff = New System.Windows.Forms.RadioButton()
        Me.OptBorderOn = New System.Windows.Forms.RadioButton()
        Me.ToggleApplyToAllBorders = New System.Windows.Forms.CheckBox()
        Me.TabBorder = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage3 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.TreePanel = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.ImageTreePanel = New System.Windows.Forms.ImageList(Me.components)
        Me.UltraTabPageControl8.SuspendLayout()
        Me.UltraTabPageControl9.SuspendLayout()
        CType(Me.GridCustom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.picStandard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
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
        Me.UltraTabPageControl5.SuspendLayout()
        CType(Me.PicPreviewBorderDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicPreviewBorderUp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox9.SuspendLayout()
        CType(Me.ComboMaterialBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboMatTypesBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboMatTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboMaterial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip.SuspendLayout()
        CType(Me.TabPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPanel.SuspendLayout()
        Me.UltraTabSharedControlsPage1.SuspendLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelCover.SuspendLayout()
        CType(Me.TabCover, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabCover.SuspendLayout()
        Me.PanelBorder.SuspendLayout()
        CType(Me.TabBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabBorder.SuspendLayout()
        CType(Me.TreePanel, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.UltraTabPageControl1.Controls.Add(Me.picStandard)
        Me.UltraTabPageControl1.Controls.Add(Me.GroupBox1)
        resources.ApplyResources(Me.UltraTabPageControl1, "UltraTabPageControl1")
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        '
        'toggleApplyTexture
        '
        resources.ApplyResources(Me.toggleApplyTexture, "toggleApplyTexture")
        Me.toggleApplyTexture.BackColor = System.Drawing.Color.Transparent
        Me.toggleApplyTexture.Name = "toggleApplyTexture"
        Me.toggleApplyTexture.UseVisualStyleBackColor = False
        '
        'picStandard
        '
        Me.picStandard.BackColor = System.Drawing.Color.Transparent
        Me.picStandard.Image = My.Resources.Resources.pannello96x96
        resources.ApplyResources(Me.picStandard, "picStandard")
        Me.picStandard.Name = "picStandard"
        Me.picStandard.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.txtS)
        Me.GroupBox1.Controls.Add(Me.txtH)
        Me.GroupBox1.Controls.Add(Me.txtL)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'txtS
        '
        resources.ApplyResources(Me.txtS, "txtS")
        Me.txtS.Name = "txtS"
        Me.txtS.ReadOnly = True
        '
        'txtH
        '
        resources.ApplyResources(Me.txtH, "txtH")
        Me.txtH.Name = "txtH"
        Me.txtH.ReadOnly = True
        '
        'txtL
        '
        resources.ApplyResources(Me.txtL, "txtL")
        Me.txtL.Name = "txtL"
        Me.txtL.ReadOnly = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Name = "Label3"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Name = "Label2"
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.TabDataPanel)
        Me.UltraTabPageControl2.Controls.Add(Me.txtPricePanel)
        Me.UltraTabPageControl2.Controls.Add(Me.ComboUnitPanel)
        Me.UltraTabPageControl2.Controls.Add(Me.txtDescription)
        Me.UltraTabPageControl2.Controls.Add(Me.txtPartNumber)
        Me.UltraTabPageControl2.Controls.Add(Me.Label29)
        Me.UltraTabPageControl2.Controls.Add(Me.Label28)
        Me.UltraTabPageControl2.Controls.Add(Me.Label6)
        Me.UltraTabPageControl2.Controls.Add(Me.Label5)
        resources.ApplyResources(Me.UltraTabPageControl2, "UltraTabPageControl2")
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        '
        'TabDataPanel
        '
        resources.ApplyResources(Me.TabDataPanel, "TabDataPanel")
        Appearance93.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
        Me.TabDataPanel.Appearance = Appearance93
        Me.TabDataPanel.Controls.Add(Me.UltraTabSharedControlsPage5)
        Me.TabDataPanel.Controls.Add(Me.UltraTabPageControl8)
        Me.TabDataPanel.Controls.Add(Me.UltraTabPageControl9)
        Me.TabDataPanel.Name = "TabDataPanel"
        Me.TabDataPanel.SharedControlsPage = Me.UltraTabSharedControlsPage5
        UltraTab8.TabPage = Me.UltraTabPageControl8
        resources.ApplyResources(UltraTab8, "UltraTab8")
        UltraTab8.ForceApplyResources = ""
        UltraTab9.TabPage = Me.UltraTabPageControl9
        resources.ApplyResources(UltraTab9, "UltraTab9")
        UltraTab9.ForceApplyResources = ""
        Me.TabDataPanel.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab8, UltraTab9})
        '
        'UltraTabSharedControlsPage5
        '
        resources.ApplyResources(Me.UltraTabSharedControlsPage5, "UltraTabSharedControlsPage5")
        Me.UltraTabSharedControlsPage5.Name = "UltraTabSharedControlsPage5"
        '
        'txtPricePanel
        '
        resources.ApplyResources(Me.txtPricePanel, "txtPricePanel")
        Me.txtPricePanel.Name = "txtPricePanel"
        '
        'ComboUnitPanel
        '
        Me.ComboUnitPanel.FormattingEnabled = True
        resources.ApplyResources(Me.ComboUnitPanel, "ComboUnitPanel")
        Me.ComboUnitPanel.Name = "ComboUnitPanel"
        '
        'txtDescription
        '
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.Name = "txtDescription"
        '
        'txtPartNumber
        '
        resources.ApplyResources(Me.txtPartNumber, "txtPartNumber")
        Me.txtPartNumber.Name = "txtPartNumber"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Name = "Label29"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Name = "Label28"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Name = "Label5"
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.PicDirL)
        Me.UltraTabPageControl3.Controls.Add(Me.PicDirH)
        Me.UltraTabPageControl3.Controls.Add(Me.PicDirNone)
        Me.UltraTabPageControl3.Controls.Add(Me.GroupBox7)
        Me.UltraTabPageControl3.Controls.Add(Me.GroupBox6)
        resources.ApplyResources(Me.UltraTabPageControl3, "UltraTabPageControl3")
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        '
        'PicDirL
        '
        Me.PicDirL.BackColor = System.Drawing.Color.Transparent
        Me.PicDirL.Image = My.Resources.Resources.pannelloVENAL96x96
        resources.ApplyResources(Me.PicDirL, "PicDirL")
        Me.PicDirL.Name = "PicDirL"
        Me.PicDirL.TabStop = False
        '
        'PicDirH
        '
        Me.PicDirH.BackColor = System.Drawing.Color.Transparent
        Me.PicDirH.Image = My.Resources.Resources.pannelloVENAH96x96
        resources.ApplyResources(Me.PicDirH, "PicDirH")
        Me.PicDirH.Name = "PicDirH"
        Me.PicDirH.TabStop = False
        '
        'PicDirNone
        '
        Me.PicDirNone.BackColor = System.Drawing.Color.Transparent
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
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Name = "Label37"
        '
        'txtDiscardPanel
        '
        resources.ApplyResources(Me.txtDiscardPanel, "txtDiscardPanel")
        Me.txtDiscardPanel.Name = "txtDiscardPanel"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Name = "Label7"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Name = "Label10"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Name = "Label30"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Name = "Label11"
        '
        'txtMaggL
        '
        resources.ApplyResources(Me.txtMaggL, "txtMaggL")
        Me.txtMaggL.Name = "txtMaggL"
        '
        'txtMaggS
        '
        resources.ApplyResources(Me.txtMaggS, "txtMaggS")
        Me.txtMaggS.Name = "txtMaggS"
        '
        'txtMaggH
        '
        resources.ApplyResources(Me.txtMaggH, "txtMaggH")
        Me.txtMaggH.Name = "txtMaggH"
        '
        'ComboMaggS
        '
        Me.ComboMaggS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMaggS.FormattingEnabled = True
        resources.ApplyResources(Me.ComboMaggS, "ComboMaggS")
        Me.ComboMaggS.Name = "ComboMaggS"
        '
        'ComboMaggL
        '
        Me.ComboMaggL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMaggL.FormattingEnabled = True
        resources.ApplyResources(Me.ComboMaggL, "ComboMaggL")
        Me.ComboMaggL.Name = "ComboMaggL"
        '
        'ComboMaggH
        '
        Me.ComboMaggH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMaggH.FormattingEnabled = True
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
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'btnTurnTexture
        '
        resources.ApplyResources(Me.btnTurnTexture, "btnTurnTexture")
        Me.btnTurnTexture.Name = "btnTurnTexture"
        Me.btnTurnTexture.UseVisualStyleBackColor = True
        '
        'OptGrainDirNone
        '
        resources.ApplyResources(Me.OptGrainDirNone, "OptGrainDirNone")
        Me.OptGrainDirNone.Checked = True
        Me.OptGrainDirNone.Name = "OptGrainDirNone"
        Me.OptGrainDirNone.TabStop = True
        Me.OptGrainDirNone.UseVisualStyleBackColor = True
        '
        'OptGrainDirL
        '
        resources.ApplyResources(Me.OptGrainDirL, "OptGrainDirL")
        Me.OptGrainDirL.Name = "OptGrainDirL"
        Me.OptGrainDirL.UseVisualStyleBackColor = True
        '
        'OptGrainDirH
        '
        resources.ApplyResources(Me.OptGrainDirH, "OptGrainDirH")
        Me.OptGrainDirH.Name = "OptGrainDirH"
        Me.OptGrainDirH.UseVisualStyleBackColor = True
        '
        'UltraTabPageControl4
        '
        Me.UltraTabPageControl4.Controls.Add(Me.Label43)
        Me.UltraTabPageControl4.Controls.Add(Me.ComboMatCoverCategory)
        Me.UltraTabPageControl4.Controls.Add(Me.Label20)
        Me.UltraTabPageControl4.Controls.Add(Me.ComboCoverPos)
        Me.UltraTabPageControl4.Controls.Add(Me.txtMatTypesCover)
        Me.UltraTabPageControl4.Controls.Add(Me.txtMaterialCover)
        Me.UltraTabPageControl4.Controls.Add(Me.txtPriceCover)
        Me.UltraTabPageControl4.Controls.Add(Me.Label33)
        Me.UltraTabPageControl4.Controls.Add(Me.ComboUnitCover)
        Me.UltraTabPageControl4.Controls.Add(Me.Label32)
        Me.UltraTabPageControl4.Controls.Add(Me.Label19)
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
        'Label43
        '
        resources.ApplyResources(Me.Label43, "Label43")
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.Label43.Name = "Label43"
        '
        'ComboMatCoverCategory
        '
        resources.ApplyResources(Me.ComboMatCoverCategory, "ComboMatCoverCategory")
        Me.ComboMatCoverCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMatCoverCategory.FormattingEnabled = True
        Me.ComboMatCoverCategory.Name = "ComboMatCoverCategory"
        Me.ComboMatCoverCategory.Sorted = True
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
        resources.ApplyResources(Me.txtMatTypesCover, "txtMatTypesCover")
        Me.ErrorProvider.SetIconAlignment(Me.txtMatTypesCover, CType(resources.GetObject("txtMatTypesCover.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.txtMatTypesCover.Name = "txtMatTypesCover"
        Me.txtMatTypesCover.ReadOnly = True
        '
        'txtMaterialCover
        '
        resources.ApplyResources(Me.txtMaterialCover, "txtMaterialCover")
        Me.ErrorProvider.SetIconAlignment(Me.txtMaterialCover, CType(resources.GetObject("txtMaterialCover.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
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
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.Label19, CType(resources.GetObject("Label19.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label19.Name = "Label19"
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
        Appearance1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMaterialCover.Appearance = Appearance1
        Me.ComboMaterialCover.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.ComboMaterialCover.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        Me.ComboMaterialCover.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMaterialCover.LimitToList = True
        Me.ComboMaterialCover.MaxDropDownItems = 20
        Me.ComboMaterialCover.Name = "ComboMaterialCover"
        '
        'ComboMatTypesCover
        '
        resources.ApplyResources(Me.ComboMatTypesCover, "ComboMatTypesCover")
        Appearance2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMatTypesCover.Appearance = Appearance2
        Me.ComboMatTypesCover.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.ComboMatTypesCover.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        Me.ComboMatTypesCover.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMatTypesCover.LimitToList = True
        Me.ComboMatTypesCover.MaxDropDownItems = 20
        Me.ComboMatTypesCover.Name = "ComboMatTypesCover"
        '
        'UltraTabPageControl5
        '
        Me.UltraTabPageControl5.Controls.Add(Me.Label44)
        Me.UltraTabPageControl5.Controls.Add(Me.ComboMatBorderCategory)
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
        Me.UltraTabPageControl5.Controls.Add(Me.ComboMatTypesBorder)
        Me.ErrorProvider.SetIconAlignment(Me.UltraTabPageControl5, CType(resources.GetObject("UltraTabPageControl5.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.UltraTabPageControl5, "UltraTabPageControl5")
        Me.UltraTabPageControl5.Name = "UltraTabPageControl5"
        '
        'Label44
        '
        resources.ApplyResources(Me.Label44, "Label44")
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.Name = "Label44"
        '
        'ComboMatBorderCategory
        '
        resources.ApplyResources(Me.ComboMatBorderCategory, "ComboMatBorderCategory")
        Me.ComboMatBorderCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMatBorderCategory.FormattingEnabled = True
        Me.ComboMatBorderCategory.Name = "ComboMatBorderCategory"
        Me.ComboMatBorderCategory.Sorted = True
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
        resources.ApplyResources(Me.txtMatTypesBorder, "txtMatTypesBorder")
        Me.ErrorProvider.SetIconAlignment(Me.txtMatTypesBorder, CType(resources.GetObject("txtMatTypesBorder.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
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
        Me.ComboOrder.Items.AddRange(New Object() {resources.GetString("ComboOrder.Items"), resources.GetString("ComboOrder.Items1"), resources.GetString("ComboOrder.Items2"), resources.GetString("ComboOrder.Items3")})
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
        Appearance19.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMaterialBorder.Appearance = Appearance19
        Me.ComboMaterialBorder.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.ComboMaterialBorder.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        Me.ComboMaterialBorder.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMaterialBorder.LimitToList = True
        Me.ComboMaterialBorder.MaxDropDownItems = 20
        Me.ComboMaterialBorder.Name = "ComboMaterialBorder"
        '
        'ComboMatTypesBorder
        '
        resources.ApplyResources(Me.ComboMatTypesBorder, "ComboMatTypesBorder")
        Appearance20.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMatTypesBorder.Appearance = Appearance20
        Me.ComboMatTypesBorder.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.ComboMatTypesBorder.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        Me.ComboMatTypesBorder.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMatTypesBorder.LimitToList = True
        Me.ComboMatTypesBorder.MaxDropDownItems = 20
        Me.ComboMatTypesBorder.Name = "ComboMatTypesBorder"
        '
        'ComboMatTypes
        '
        resources.ApplyResources(Me.ComboMatTypes, "ComboMatTypes")
        Appearance21.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMatTypes.Appearance = Appearance21
        Me.ComboMatTypes.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.ComboMatTypes.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        Me.ComboMatTypes.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMatTypes.LimitToList = True
        Me.ComboMatTypes.MaxDropDownItems = 20
        Me.ComboMatTypes.Name = "ComboMatTypes"
        Me.ComboMatTypes.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        '
        'ComboMaterial
        '
        resources.ApplyResources(Me.ComboMaterial, "ComboMaterial")
        Appearance22.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMaterial.Appearance = Appearance22
        Me.ComboMaterial.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.ComboMaterial.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        Me.ComboMaterial.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ComboMaterial.LimitToList = True
        Me.ComboMaterial.MaxDropDownItems = 20
        Me.ComboMaterial.Name = "ComboMaterial"
        Me.ComboMaterial.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Name = "Label8"
        '
        'ComboCategory
        '
        resources.ApplyResources(Me.ComboCategory, "ComboCategory")
        Me.ComboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboCategory.FormattingEnabled = True
        Me.ComboCategory.Name = "ComboCategory"
        Me.ComboCategory.Sorted = True
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Name = "Label12"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Name = "Label4"
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LblStatus})
        resources.ApplyResources(Me.StatusStrip, "StatusStrip")
        Me.StatusStrip.Name = "StatusStrip"
        '
        'LblStatus
        '
        resources.ApplyResources(Me.LblStatus, "LblStatus")
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.Spring = True
        '
        'btnApply
        '
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.btnApply.FlatAppearance.BorderSize = 0
        Me.btnApply.Name = "btnApply"
        Me.btnApply.TabStop = False
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.FlatAppearance.BorderSize = 0
        Me.btnOk.Name = "btnOk"
        Me.btnOk.TabStop = False
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.FlatAppearance.BorderSize = 0
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabStop = False
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'TabPanel
        '
        Appearance3.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
        Me.TabPanel.Appearance = Appearance3
        Me.TabPanel.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.TabPanel.Controls.Add(Me.UltraTabPageControl1)
        Me.TabPanel.Controls.Add(Me.UltraTabPageControl2)
        Me.TabPanel.Controls.Add(Me.UltraTabPageControl3)
        resources.ApplyResources(Me.TabPanel, "TabPanel")
        Me.TabPanel.Name = "TabPanel"
        Me.TabPanel.SharedControls.AddRange(New System.Windows.Forms.Control() {Me.ComboMatTypes, Me.Label9, Me.ComboMaterial, Me.ComboMatCategory, Me.Label8, Me.ComboCategory, Me.Label12, Me.Label4})
        Me.TabPanel.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.TabPanel.TabOrientation = CType(3, Infragistics.Win.UltraWinTabs.TabOrientation)
        UltraTab1.TabPage = Me.UltraTabPageControl1
        resources.ApplyResources(UltraTab1, "UltraTab1")
        UltraTab1.ForceApplyResources = ""
        UltraTab2.TabPage = Me.UltraTabPageControl2
        resources.ApplyResources(UltraTab2, "UltraTab2")
        UltraTab2.ForceApplyResources = ""
        UltraTab3.TabPage = Me.UltraTabPageControl3
        resources.ApplyResources(UltraTab3, "UltraTab3")
        UltraTab3.ForceApplyResources = ""
        Me.TabPanel.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.ComboMatTypes)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.Label9)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.ComboMaterial)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.ComboMatCategory)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.Label8)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.ComboCategory)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.Label12)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.Label4)
        resources.ApplyResources(Me.UltraTabSharedControlsPage1, "UltraTabSharedControlsPage1")
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Name = "Label9"
        '
        'ComboMatCategory
        '
        resources.ApplyResources(Me.ComboMatCategory, "ComboMatCategory")
        Me.ComboMatCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMatCategory.FormattingEnabled = True
        Me.ComboMatCategory.Name = "ComboMatCategory"
        Me.ComboMatCategory.Sorted = True
        '
        'btnInfo
        '
        Me.btnInfo.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.btnInfo, "btnInfo")
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.TabStop = False
        Me.btnInfo.UseVisualStyleBackColor = True
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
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
        'ToggleApplyToAllCovers
        '
        resources.ApplyResources(Me.ToggleApplyToAllCovers, "ToggleApplyToAllCovers")
        Me.ToggleApplyToAllCovers.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.ToggleApplyToAllCovers, CType(resources.GetObject("ToggleApplyToAllCovers.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ToggleApplyToAllCovers.Name = "ToggleApplyToAllCovers"
        Me.ToggleApplyToAllCovers.UseVisualStyleBackColor = False
        '
        'TabCover
        '
        Appearance97.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
        Me.TabCover.Appearance = Appearance97
        Me.TabCover.Controls.Add(Me.UltraTabSharedControlsPage2)
        Me.TabCover.Controls.Add(Me.UltraTabPageControl4)
        Me.ErrorProvider.SetIconAlignment(Me.TabCover, CType(resources.GetObject("TabCover.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.TabCover, "TabCover")
        Me.TabCover.Name = "TabCover"
        Me.TabCover.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.TabCover.TabOrientation = CType(3, Infragistics.Win.UltraWinTabs.TabOrientation)
        UltraTab4.TabPage = Me.UltraTabPageControl4
        resources.ApplyResources(UltraTab4, "UltraTab4")
        UltraTab4.ForceApplyResources = ""
        Me.TabCover.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab4})
        '
        'UltraTabSharedControlsPage2
        '
        Me.ErrorProvider.SetIconAlignment(Me.UltraTabSharedControlsPage2, CType(resources.GetObject("UltraTabSharedControlsPage2.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.UltraTabSharedControlsPage2, "UltraTabSharedControlsPage2")
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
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
        'ToggleApplyToAllBorders
        '
        resources.ApplyResources(Me.ToggleApplyToAllBorders, "ToggleApplyToAllBorders")
        Me.ToggleApplyToAllBorders.BackColor = System.Drawing.Color.Transparent
        Me.ErrorProvider.SetIconAlignment(Me.ToggleApplyToAllBorders, CType(resources.GetObject("ToggleApplyToAllBorders.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ToggleApplyToAllBorders.Name = "ToggleApplyToAllBorders"
        Me.ToggleApplyToAllBorders.UseVisualStyleBackColor = False
        '
        'TabBorder
        '
        Appearance98.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
        Me.TabBorder.Appearance = Appearance98
        Me.TabBorder.Controls.Add(Me.UltraTabSharedControlsPage3)
        Me.TabBorder.Controls.Add(Me.UltraTabPageControl5)
        Me.ErrorProvider.SetIconAlignment(Me.TabBorder, CType(resources.GetObject("TabBorder.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.TabBorder, "TabBorder")
        Me.TabBorder.Name = "TabBorder"
        Me.TabBorder.SharedControlsPage = Me.UltraTabSharedControlsPage3
        Me.TabBorder.TabOrientation = CType(3, Infragistics.Win.UltraWinTabs.TabOrientation)
        UltraTab5.TabPage = Me.UltraTabPageControl5
        resources.ApplyResources(UltraTab5, "UltraTab5")
        UltraTab5.ForceApplyResources = ""
        Me.TabBorder.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab5})
        '
        'UltraTabSharedControlsPage3
        '
        Me.ErrorProvider.SetIconAlignment(Me.UltraTabSharedControlsPage3, CType(resources.GetObject("UltraTabSharedControlsPage3.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.UltraTabSharedControlsPage3, "UltraTabSharedControlsPage3")
        Me.UltraTabSharedControlsPage3.Name = "UltraTabSharedControlsPage3"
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
        'dlgGeneric
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.TreePanel)
        Me.Controls.Add(Me.PanelBorder)
        Me.Controls.Add(Me.TabBorder)
        Me.Controls.Add(Me.PanelCover)
        Me.Controls.Add(Me.TabCover)
        Me.Controls.Add(Me.btnInfo)
        Me.Controls.Add(Me.TabPanel)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgGeneric"
        Me.UltraTabPageControl8.ResumeLayout(False)
        Me.UltraTabPageControl9.ResumeLayout(False)
        CType(Me.GridCustom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.UltraTabPageControl1.PerformLayout()
        CType(Me.picStandard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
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
        Me.UltraTabPageControl5.ResumeLayout(False)
        Me.UltraTabPageControl5.PerformLayout()
        CType(Me.PicPreviewBorderDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicPreviewBorderUp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        CType(Me.ComboMaterialBorder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboMatTypesBorder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboMatTypes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboMaterial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        CType(Me.TabPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPanel.ResumeLayout(False)
        Me.UltraTabSharedControlsPage1.ResumeLayout(False)
        Me.UltraTabSharedControlsPage1.PerformLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelCover.ResumeLayout(False)
        Me.PanelCover.PerformLayout()
        CType(Me.TabCover, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabCover.ResumeLayout(False)
        Me.PanelBorder.ResumeLayout(False)
        Me.PanelBorder.PerformLayout()
        CType(Me.TabBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabBorder.ResumeLayout(False)
        CType(Me.TreePanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
