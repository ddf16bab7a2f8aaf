' A designer-generated partial form class that declares the controls for editing cover, border and
' panel settings, along with the private state the rest of the class works with. Every control is
' a Friend WithEvents field, so event handlers elsewhere in the partial class can attach through
' Handles clauses. The private fields keep a Generic instance, several Boolean flags, a decimal
' precision and an IronCAD application reference, all shared across the class's methods. A user32
' SetFocus import lets the form move keyboard focus by window handle.
Option Explicit On

Imports OkeMain
Imports OKESafe
Imports OkeUsers
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinDataSource
Imports Infragistics.Win


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class dlgGeneric
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The control fields are declared without New, so each one stays Nothing until the form's
    ''' components are created, and any access before then throws a NullReferenceException.
    ''' WithEvents lets a handler attach with Handles, and Friend gives access from anywhere in the
    ''' assembly.
    ''' </summary>
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents ComboUnitCover As System.Windows.Forms.ComboBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ComboSCover As System.Windows.Forms.ComboBox
    Friend WithEvents ToggleIsCoverInAddiction As System.Windows.Forms.CheckBox
    Friend WithEvents PicPreviewCover As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents txtDiscardCover As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtMaggLCover As System.Windows.Forms.TextBox
    Friend WithEvents txtMaggSCover As System.Windows.Forms.TextBox
    Friend WithEvents txtMaggHCover As System.Windows.Forms.TextBox
    Friend WithEvents ComboMaggSCover As System.Windows.Forms.ComboBox
    Friend WithEvents ComboMaggLCover As System.Windows.Forms.ComboBox
    Friend WithEvents ComboMaggHCover As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents PanelBorder As System.Windows.Forms.Panel
    Friend WithEvents OptBorderOff As System.Windows.Forms.RadioButton
    Friend WithEvents OptBorderOn As System.Windows.Forms.RadioButton
    Friend WithEvents ToggleApplyToAllBorders As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' An Infragistics UltraTabControl holds one UltraTabPageControl per tab for that tab's own
    ''' controls, and an UltraTabSharedControlsPage for controls that appear on every tab.
    ''' </summary>
    Friend WithEvents TabBorder As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage3 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl5 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents ComboBorderPos As System.Windows.Forms.ComboBox
    Friend WithEvents txtMatTypesBorder As System.Windows.Forms.TextBox
    Friend WithEvents txtMaterialBorder As System.Windows.Forms.TextBox
    Friend WithEvents PicPreviewBorderDown As System.Windows.Forms.PictureBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents ComboStartMode As System.Windows.Forms.ComboBox
    Friend WithEvents ComboEndMode As System.Windows.Forms.ComboBox
    Friend WithEvents txtPriceBorder As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents ComboUnitBorder As System.Windows.Forms.ComboBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents ComboOrder As System.Windows.Forms.ComboBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents ComboSBorder As System.Windows.Forms.ComboBox
    Friend WithEvents ToggleIsBorderInAddiction As System.Windows.Forms.CheckBox
    Friend WithEvents PicPreviewBorderUp As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents txtDiscardBorder As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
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
    ''' <summary>
    ''' An Infragistics UltraTree, from the imported UltraWinTree namespace, sits alongside the
    ''' ImageList declared just below it.
    ''' </summary>
    Friend WithEvents TreePanel As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents ImageTreePanel As System.Windows.Forms.ImageList
    Friend WithEvents ToggleCoverRef As System.Windows.Forms.CheckBox
    Friend WithEvents ToggleBorderRef As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ComboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents TabDataPanel As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage5 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl8 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl9 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    ''' <summary>
    ''' A CheckedListBox tracks checked items separately from the selected item, so checked entries
    ''' come from CheckedItems or GetItemChecked, not from SelectedItem.
    ''' </summary>
    Friend WithEvents GridCustom As System.Windows.Forms.DataGridView
    Friend WithEvents CheckListDepartment As System.Windows.Forms.CheckedListBox
    Friend WithEvents ComboMatBorderCategory As System.Windows.Forms.ComboBox
    Friend WithEvents ComboMatCoverCategory As System.Windows.Forms.ComboBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ComboMatCategory As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Unlike the standard ComboBox fields above, these are Infragistics UltraComboEditor controls,
    ''' whose items are ValueListItem objects carrying a DataValue and a DisplayText.
    ''' </summary>
    Friend WithEvents ComboMaterial As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ComboMatTypes As Infragistics.Win.UltraWinEditors.UltraComboEditor

	#Region " Variabili locali"

    ''' <summary>
    ''' Dim at class level in a class declares a Private field, visible only inside dlgGeneric and
    ''' its partial parts.
    ''' </summary>
    Dim m_cPanel As Generic

	''' <summary>
	''' A Boolean field starts as False when the form is created, until code in the class sets it.
	''' </summary>
	Private m_bOnInit As Boolean

    ''' <summary>
    ''' Three independent flags, one each for the cover, border and panel groups, all starting as
    ''' False, so changing one leaves the other two as they were.
    ''' </summary>
    Private m_bDontUpdateCover As Boolean
	Private m_bDontUpdateBorder As Boolean
	Private m_bDontUpdatePanel As Boolean

	''' <summary>
	''' Starts as False like the other flags and is held separately from them.
	''' </summary>
	Private m_bOnEdit As Boolean

	'Global
	Private m_iPrecision As Integer	'numero di cifre decimali

	''' <summary>
	''' A COM interop interface reference that stays Nothing until assigned, so any member call
	''' through it before then fails with a NullReferenceException.
	''' </summary>
	Private m_cIZBaseApp As interop.ICApiIronCAD.IZBaseApp
		
	#End Region

	#Region " Declares"

	''' <summary>
	''' Alias binds this declaration to the SetFocus export of user32 under the name apiSetFocus.
	''' SetFocus returns the handle of the window that had focus before, or zero on failure, and it
	''' applies only to windows attached to the calling thread's message queue.
	''' </summary>
	Private Declare Function apiSetFocus Lib "user32" Alias "SetFocus" (ByVal hWnd As Integer) As Integer

	#End Region


End Class
