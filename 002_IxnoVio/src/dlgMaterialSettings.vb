''' <summary>
''' Shows a dialog of toggles that choose which material fields get overwritten and whether the
''' dialog itself is shown, and stores them with GetSetting/SaveSetting under one application name.
''' Load reads every toggle, and each defaults to checked. OK saves the six overwrite toggles and
''' closes with an OK result. Any close saves the window position and the show-dialog toggle, so
''' closing without OK keeps a show-dialog change but drops overwrite changes.
''' </summary>
Public Class dlgMaterialSettings
    Sub New()


        ' This call is required by the designer.
        Utils.setActiveLanguage()
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub dlgMaterialSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        HighDpiHelper.AdjustControlImagesDpiScale(Me)


        'Load toggle status
        ToggleShowDialog.Checked = Val(GetSetting("JalsarioEng-BOMMaterialSetting", "Dialog", "ShowDialog", "1"))

        ' Val turns the stored string into a number, so any nonzero value checks the toggle, and a
        ' missing key falls back to "1" (checked).
        ToggleBOM.Checked = Val(GetSetting("JalsarioEng-BOMMaterialSetting", "Overwrite", "BOMInfo", "1"))

        ToggleDiscard.Checked = Val(GetSetting("JalsarioEng-BOMMaterialSetting", "Overwrite", "Discard", "1"))

        ToggleGrainDirection.Checked = Val(GetSetting("JalsarioEng-BOMMaterialSetting", "Overwrite", "GrainDir", "1"))

        ToggleOverDim.Checked = Val(GetSetting("JalsarioEng-BOMMaterialSetting", "Overwrite", "OverDim", "1"))

        TogglePrice.Checked = Val(GetSetting("JalsarioEng-BOMMaterialSetting", "Overwrite", "Price", "1"))

        ToggleUOM.Checked = Val(GetSetting("JalsarioEng-BOMMaterialSetting", "Overwrite", "UOM", "1"))

    End Sub

    Private Sub dlgMaterialSettings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        Dim a As String
        Dim b As String

        ' Top and Left are converted to strings for SaveSetting.
        a = Me.Top
        b = Me.Left
        SaveSetting("JalsarioEng-BOMMaterialSetting", "Dialog", "Top", a)
        SaveSetting("JalsarioEng-BOMMaterialSetting", "Dialog", "Left", b)

        ' Int of a Boolean gives -1 for True and 0 for False, so "-1" or "0" is stored, and Load's
        ' Val turns "-1" back into a checked toggle.
        a = Int(ToggleShowDialog.Checked)
        SaveSetting("JalsarioEng-BOMMaterialSetting", "Dialog", "ShowDialog", a)
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim a As String
        a = Int(ToggleBOM.Checked)
        SaveSetting("JalsarioEng-BOMMaterialSetting", "Overwrite", "BOMInfo", a)
        a = Int(ToggleDiscard.Checked)
        SaveSetting("JalsarioEng-BOMMaterialSetting", "Overwrite", "Discard", a)
        a = Int(ToggleGrainDirection.Checked)
        SaveSetting("JalsarioEng-BOMMaterialSetting", "Overwrite", "GrainDir", a)
        a = Int(ToggleOverDim.Checked)
        SaveSetting("JalsarioEng-BOMMaterialSetting", "Overwrite", "OverDim", a)
        a = Int(TogglePrice.Checked)
        SaveSetting("JalsarioEng-BOMMaterialSetting", "Overwrite", "Price", a)
        a = Int(ToggleUOM.Checked)
        SaveSetting("JalsarioEng-BOMMaterialSetting", "Overwrite", "UOM", a)
        ' FormClosing still runs after Close, so position and the show-dialog toggle are saved on
        ' this path too.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
