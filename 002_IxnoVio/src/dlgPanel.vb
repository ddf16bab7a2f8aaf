Imports IxnoVio.Pannello
Imports TTY_CAMConfigLib
Imports IxnoVio.Piece
Imports interop.ICApiIronCAD
Imports TTY_CommonCADFunctions.Commons

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class dlgPanel
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These fields are declared WithEvents, so their events can be bound with Handles clauses.
    ''' Assigning a different control to one of them at run time moves those handlers to the new
    ''' control and detaches them from the old one.
    ''' </summary>
    Friend WithEvents ToggleCurved As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Each ComboBox field here is a System.Windows.Forms.ComboBox unless its declaration says
    ''' otherwise. When no entry is chosen its SelectedIndex is -1 and its SelectedItem is Nothing,
    ''' so code that reads ComboCurvedMode, ComboVar or ComboS has to allow for an empty choice.
    ''' </summary>
    Friend WithEvents ComboCurvedMode As System.Windows.Forms.ComboBox
    Friend WithEvents ComboVar As System.Windows.Forms.ComboBox
    Friend WithEvents ComboS As System.Windows.Forms.ComboBox
    Friend WithEvents lblVar As System.Windows.Forms.Label
    Friend WithEvents PicLockL As System.Windows.Forms.PictureBox
    Friend WithEvents PicLockH As System.Windows.Forms.PictureBox
    Friend WithEvents PicLockS As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' TreePanel is an Infragistics UltraTree, not a System.Windows.Forms.TreeView. Its nodes are
    ''' UltraTreeNode objects with their own key-based lookup, so TreeView code does not carry over
    ''' to it unchanged.
    ''' </summary>
    Friend WithEvents TreePanel As Infragistics.Win.UltraWinTree.UltraTree
    ''' <summary>
    ''' TabPanel is one of five UltraTabControl fields in this class, along with TabCover,
    ''' TabBorder, TabTrees and TabDataPanel. Each keeps its own Tabs collection, so selecting a tab
    ''' in one has no effect on the others.
    ''' </summary>
    Friend WithEvents TabPanel As Infragistics.Win.UltraWinTabControl.UltraTabControl
    ''' <summary>
    ''' An UltraTabSharedControlsPage holds the controls that appear on every tab of its
    ''' UltraTabControl. The UltraTabPageControl fields each hold the controls of a single tab.
    ''' </summary>
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    ''' <summary>
    ''' ComboEdgeTop, like ComboEdgeBottom, ComboEdgeLeft and ComboEdgeRight, is an Infragistics
    ''' UltraComboEditor. Its entries are ValueListItem objects that pair a data value with display
    ''' text, so code that works with ComboVar must be rewritten to use this control's own Items and
    ''' Value members.
    ''' </summary>
    Friend WithEvents ComboEdgeTop As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents GroupChamfers As System.Windows.Forms.GroupBox
    Friend WithEvents GroupParameters As System.Windows.Forms.GroupBox
    Friend WithEvents ComboEdgeBottom As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ComboEdgeLeft As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ComboEdgeRight As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents GroupCurvedPanel As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ComboAngleLat As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ComboDirArc As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents picStandard As System.Windows.Forms.PictureBox
    Friend WithEvents picCurve As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btnApply As System.Windows.Forms.Button
    ''' <summary>
    ''' A WinForms Button closes a dialog opened with ShowDialog only if its DialogResult property
    ''' is something other than None, or if its Click handler sets the form's DialogResult or closes
    ''' the form.
    ''' </summary>
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnInfo As System.Windows.Forms.Button
    Friend WithEvents PanelRot As System.Windows.Forms.Panel
    ''' <summary>
    ''' WinForms RadioButtons with AutoCheck clear each other only when they share a parent
    ''' container. OptRotLat, OptRotFront and OptRotTop therefore act as one choice only if they sit
    ''' in the same parent, for example PanelRot.
    ''' </summary>
    Friend WithEvents OptRotLat As System.Windows.Forms.RadioButton
    Friend WithEvents OptRotFront As System.Windows.Forms.RadioButton
    Friend WithEvents OptRotTop As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents txtPartNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblPartNumber As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' In an AutoCheck radio group, changing the choice raises CheckedChanged twice: once on the
    ''' button that is cleared and once on the button that is set. A handler shared by
    ''' OptGrainDirNone, OptGrainDirL and OptGrainDirH sees both events and has to check Checked to
    ''' tell them apart.
    ''' </summary>
    Friend WithEvents OptGrainDirNone As System.Windows.Forms.RadioButton
    Friend WithEvents OptGrainDirL As System.Windows.Forms.RadioButton
    Friend WithEvents OptGrainDirH As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' A TextBox hands its content to code only as a String in Text. If a value such as txtMaggL is
    ''' used as a number, converting it with CDbl or Double.Parse follows the current culture's
    ''' decimal separator.
    ''' </summary>
    Friend WithEvents txtMaggL As System.Windows.Forms.TextBox
    Friend WithEvents txtMaggS As System.Windows.Forms.TextBox
    Friend WithEvents txtMaggH As System.Windows.Forms.TextBox
    Friend WithEvents ComboMaggS As System.Windows.Forms.ComboBox
    Friend WithEvents ComboMaggL As System.Windows.Forms.ComboBox
    Friend WithEvents ComboMaggH As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    ''' <summary>
    ''' A ToolStrip holds its buttons as ToolStripItem objects, not as child controls. A loop over
    ''' the form's Controls reaches tsConfiguration itself but none of its buttons.
    ''' </summary>
    Friend WithEvents tsConfiguration As System.Windows.Forms.ToolStrip
    Friend WithEvents PicDirNone As System.Windows.Forms.PictureBox
    Friend WithEvents PicDirH As System.Windows.Forms.PictureBox
    Friend WithEvents PicDirL As System.Windows.Forms.PictureBox
    Friend WithEvents toggleApplyTexture As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' LblStatus is a ToolStripStatusLabel, an item held in a StatusStrip's Items collection rather
    ''' than a Control. It has no window handle and cannot take focus.
    ''' </summary>
    Friend WithEvents LblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TabCover As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage2 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl4 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtMaggLCover As System.Windows.Forms.TextBox
    Friend WithEvents txtMaggSCover As System.Windows.Forms.TextBox
    Friend WithEvents txtMaggHCover As System.Windows.Forms.TextBox
    Friend WithEvents ComboMaggSCover As System.Windows.Forms.ComboBox
    Friend WithEvents ComboMaggLCover As System.Windows.Forms.ComboBox
    Friend WithEvents ComboMaggHCover As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents PicPreviewCover As System.Windows.Forms.PictureBox
    Friend WithEvents ComboSCover As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' CheckedChanged fires whenever Checked changes, whether the user clicks or code assigns it.
    ''' Setting ToggleIsCoverInAddiction or any other CheckBox from code therefore runs every
    ''' handler bound to it with Handles.
    ''' </summary>
    Friend WithEvents ToggleIsCoverInAddiction As System.Windows.Forms.CheckBox
    Friend WithEvents ToggleApplyToAllCovers As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents PanelCover As System.Windows.Forms.Panel
    ''' <summary>
    ''' An ImageList addresses images by index or by key. Inserting or removing an image shifts the
    ''' index of every image after it, which changes the picture of any tree node that refers to its
    ''' image by index.
    ''' </summary>
    Friend WithEvents ImageTreePanel As System.Windows.Forms.ImageList
    ''' <summary>
    ''' OptCoverOff and OptCoverOn follow the same shared-parent rule as the other radio pairs, here
    ''' presumably through PanelCover.
    ''' </summary>
    Friend WithEvents OptCoverOff As System.Windows.Forms.RadioButton
    Friend WithEvents OptCoverOn As System.Windows.Forms.RadioButton
    Friend WithEvents TabBorder As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage3 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl5 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents ComboSBorder As System.Windows.Forms.ComboBox
    Friend WithEvents ToggleIsBorderInAddiction As System.Windows.Forms.CheckBox
    Friend WithEvents ToggleApplyToAllBorders As System.Windows.Forms.CheckBox
    Friend WithEvents PicPreviewBorderUp As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtMaggLBorder As System.Windows.Forms.TextBox
    Friend WithEvents txtMaggSBorder As System.Windows.Forms.TextBox
    Friend WithEvents txtMaggHBorder As System.Windows.Forms.TextBox
    Friend WithEvents ComboMaggSBorder As System.Windows.Forms.ComboBox
    Friend WithEvents ComboMaggLBorder As System.Windows.Forms.ComboBox
    Friend WithEvents ComboMaggHBorder As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents PanelBorder As System.Windows.Forms.Panel
    ''' <summary>
    ''' OptBorderOff and OptBorderOn form one exclusive pair only if they share a parent, for
    ''' example PanelBorder.
    ''' </summary>
    Friend WithEvents OptBorderOff As System.Windows.Forms.RadioButton
    Friend WithEvents OptBorderOn As System.Windows.Forms.RadioButton
    Friend WithEvents ComboOrder As System.Windows.Forms.ComboBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    ''' <summary>
    ''' ToolStripButton is a Component, not a Control. Clicking it does not take focus from the
    ''' active control, so a TextBox being edited keeps focus and its Validating event does not run
    ''' before the button's Click. This applies equally to tsBtnApplyConfig, tsBtnSaveConfig,
    ''' tsBtnDeleteConfig and tsBtnShowConfiguration.
    ''' </summary>
    Friend WithEvents tsBtnNewConfig As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnApplyConfig As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnSaveConfig As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnDeleteConfig As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnShowConfiguration As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' TreeConfig is a second UltraTree, separate from TreePanel. Nodes and keys in one tree are
    ''' unrelated to those in the other.
    ''' </summary>
    Friend WithEvents TreeConfig As Infragistics.Win.UltraWinTree.UltraTree
    ''' <summary>
    ''' ImageTreeConfig is a separate ImageList from ImageTreePanel, so an image index valid in one
    ''' does not point to the same picture in the other.
    ''' </summary>
    Friend WithEvents ImageTreeConfig As System.Windows.Forms.ImageList
    Friend WithEvents ComboUnitPanel As System.Windows.Forms.ComboBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    ''' <summary>
    ''' Like the other price and discard boxes for cover and border, txtPricePanel takes free text.
    ''' Whether the text is a valid number can only be checked when it is converted.
    ''' </summary>
    Friend WithEvents txtPricePanel As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtDiscardPanel As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtDiscardCover As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtPriceCover As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents ComboUnitCover As System.Windows.Forms.ComboBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txtDiscardBorder As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents txtPriceBorder As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents ComboUnitBorder As System.Windows.Forms.ComboBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents TabTrees As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage4 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl6 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl7 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    ''' <summary>
    ''' tsPanel is a second ToolStrip. tsLblActiveConfig, as a ToolStripLabel, only displays text
    ''' and raises no value-change events.
    ''' </summary>
    Friend WithEvents tsPanel As System.Windows.Forms.ToolStrip
    Friend WithEvents tsLblActiveConfig As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ComboL As System.Windows.Forms.ComboBox
    Friend WithEvents ComboH As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' If a ComboBox's DropDownStyle is DropDown, its Text can hold typed text that matches none of
    ''' its Items. In that case ComboPanelType can show a value while its SelectedIndex is -1, so
    ''' reading Text and reading SelectedItem can give different answers.
    ''' </summary>
    Friend WithEvents ComboPanelType As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' This field has the same name as its type. Inside this class an unqualified ErrorProvider
    ''' means the field, so any reference to the type must be fully qualified. The same applies to
    ''' ToolTip and StatusStrip below.
    ''' </summary>
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider

    Friend WithEvents ComboEndMode As System.Windows.Forms.ComboBox
    Friend WithEvents ComboStartMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents PicPreviewBorderDown As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' ToggleAutoDescr and ToggleAutoCode are plain CheckBoxes, so Checked gives a simple True or
    ''' False unless ThreeState is turned on. With ThreeState on, only CheckState shows the
    ''' indeterminate state.
    ''' </summary>
    Friend WithEvents ToggleAutoDescr As System.Windows.Forms.CheckBox
    Friend WithEvents ToggleAutoCode As System.Windows.Forms.CheckBox
    Friend WithEvents btnTurnTexture As System.Windows.Forms.Button
    Friend WithEvents txtMaterialCover As System.Windows.Forms.TextBox
    Friend WithEvents txtMatTypesCover As System.Windows.Forms.TextBox
    Friend WithEvents txtMaterialBorder As System.Windows.Forms.TextBox
    Friend WithEvents txtMatTypesBorder As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents ComboCoverPos As System.Windows.Forms.ComboBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents ComboBorderPos As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' ToggleBorderRef and ToggleCoverRef raise CheckedChanged on assignment from code just as on a
    ''' user click.
    ''' </summary>
    Friend WithEvents ToggleBorderRef As System.Windows.Forms.CheckBox
    Friend WithEvents ToggleCoverRef As System.Windows.Forms.CheckBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents ComboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents TabDataPanel As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage5 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl8 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl9 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    ''' <summary>
    ''' A DataGridView commits an edited cell value only when the cell leaves edit mode, or when
    ''' EndEdit or CommitEdit is called. Reading GridCustom while a cell is still being edited
    ''' returns the previous value for that cell.
    ''' </summary>
    Friend WithEvents GridCustom As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' In a CheckedListBox, checked and selected are separate states: CheckedItems lists the ticked
    ''' entries and SelectedItem is the highlighted row. ItemCheck fires before the new state is
    ''' applied, so a handler that reads CheckedItems there sees the old ticks, and its event
    ''' argument NewValue gives the state about to be applied. With CheckOnClick False, the first
    ''' click on an entry only selects it.
    ''' </summary>
    Friend WithEvents CheckListDepartment As System.Windows.Forms.CheckedListBox
    Friend WithEvents PanelTreatment As System.Windows.Forms.Panel
    Friend WithEvents ToggleApplyTreatments As System.Windows.Forms.CheckBox
    Friend WithEvents UltraTabPageControl11 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    ''' <summary>
    ''' CheckListTreatmentBorder follows the same checked-versus-selected and ItemCheck timing rules
    ''' as CheckListDepartment.
    ''' </summary>
    Friend WithEvents CheckListTreatmentBorder As System.Windows.Forms.CheckedListBox
    Friend WithEvents UltraTabPageControl10 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    ''' <summary>
    ''' CheckListTreatmentCover is a third CheckedListBox with its own Items and CheckedItems, kept
    ''' separate from the border list.
    ''' </summary>
    Friend WithEvents CheckListTreatmentCover As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnApplyTreatment As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ComboGrainCover As System.Windows.Forms.ComboBox
    Friend WithEvents btnTurnCoverTexture As System.Windows.Forms.Button
    ''' <summary>
    ''' Unqualified ToolTip inside this class resolves to this field, not to
    ''' System.Windows.Forms.ToolTip.
    ''' </summary>
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' ComboCatMatBorder and ComboCatMatCover are standard ComboBoxes, while ComboMaterialBorder
    ''' and ComboMaterialCover are UltraComboEditors. Code that moves values between them has to use
    ''' each control's own selection API.
    ''' </summary>
    Friend WithEvents ComboCatMatBorder As System.Windows.Forms.ComboBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents ComboCatMatCover As System.Windows.Forms.ComboBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents ComboMatCategory As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    ''' <summary>
    ''' ComboMaterial, ComboMatTypes and the four cover and border editors below are
    ''' UltraComboEditors like ComboEdgeTop. An empty selection shows up as a Nothing Value or
    ''' SelectedItem, not as a SelectedIndex of -1 on a WinForms ComboBox.
    ''' </summary>
    Friend WithEvents ComboMaterial As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ComboMatTypes As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ComboMaterialCover As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ComboMaterialBorder As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ComboMatTypesCover As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ComboMatTypesBorder As Infragistics.Win.UltraWinEditors.UltraComboEditor
    ''' <summary>
    ''' These three toggles are Infragistics UltraCheckEditor controls, not
    ''' System.Windows.Forms.CheckBox like the other toggles. Code that handles all toggles alike
    ''' has to treat them as a separate type.
    ''' </summary>
    Friend WithEvents TogglePanelL As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents TogglePanelS As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents TogglePanelH As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    ''' <summary>
    ''' tsBtnApplySettings is a ToolStripButton, so the Validating event of the focused control does
    ''' not run before its Click, as with the configuration buttons.
    ''' </summary>
    Friend WithEvents tsBtnApplySettings As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Unqualified StatusStrip inside this class resolves to this field, not to the type.
    ''' </summary>
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip

#Region "API"

    'Api IronCad
    Private Declare Function apiSetFocus Lib "user32" Alias "SetFocus" (
    ByVal hWnd As Integer) As Integer

#End Region

#Region "VARIABILI INTERNE"

    ''' <summary>
    ''' The field is Nothing until it is assigned. Members that read it before then get a
    ''' NullReferenceException.
    ''' </summary>
    Private m_cPanel As Pannello

    ''' <summary>
    ''' Like every Boolean field, these flags start as False when the form is created. They stay
    ''' False until code in the class sets them.
    ''' </summary>
    Private m_bOnInit As Boolean
    ''' <summary>
    ''' Each flag is an independent Boolean, and setting one has no effect on the others. The
    ''' declarations never reset them, so code that sets one to True has to set it back to False
    ''' itself, including when an exception is thrown, or it stays True for the life of the form.
    ''' </summary>
    Private m_bDontUpdateCover As Boolean
    Private m_bDontUpdateBorder As Boolean
    Private m_bDontUpdatePanel As Boolean
    Private m_bOnEdit As Boolean
    ''' <summary>
    ''' This field starts at 0 until it is assigned.
    ''' </summary>
    Private m_iPrecision As Integer

    'flag che indica se sono nella GUI aperta da Mazziere
    Private m_OnEditByCabinet As Boolean

    ''' <summary>
    ''' This field holds a reference to an IronCAD API interop object and is Nothing until assigned.
    ''' While the dialog is reachable, this reference keeps the object alive.
    ''' </summary>
    Private m_cIZBaseApp As IZBaseApp

#End Region

End Class
