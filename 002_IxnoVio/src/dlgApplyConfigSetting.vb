''' <summary>
''' Shows four on/off options kept in the per-user settings store under one application and section,
''' and writes them back only when OK is clicked.
''' </summary>
Public Class dlgApplyConfigSetting
    Public Sub New()
        ' Runs before InitializeComponent, so it takes effect before any controls are created.
        Call Utils.setActiveLanguage()
        InitializeComponent()
    End Sub
    Private Sub dlgApplyConfigSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A missing key defaults to 1, so each option starts checked, and any stored value that
        ' Val reads as nonzero counts as checked.
        TogglePanel.Checked = Not (Val(GetSetting("JalsarioEng-ApplyConfig", "Setting", "Panel", 1)) = 0)
        ToggleGrainDirection.Checked = Not (Val(GetSetting("JalsarioEng-ApplyConfig", "Setting", "GrainDirection", 1)) = 0)
        ToggleCover.Checked = Not (Val(GetSetting("JalsarioEng-ApplyConfig", "Setting", "Covers", 1)) = 0)
        ToggleBorders.Checked = Not (Val(GetSetting("JalsarioEng-ApplyConfig", "Setting", "Borders", 1)) = 0)
    End Sub
    Private Sub TogglePanel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TogglePanel.CheckedChanged
        ' The grain-direction toggle keeps its checked value while disabled and is still saved on
        ' OK.
        ToggleGrainDirection.Enabled = TogglePanel.Checked
    End Sub
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Int(True) is -1, so a checked box is stored as "-1", which Load reads back as checked.
        SaveSetting("JalsarioEng-ApplyConfig", "Setting", "Panel", Int(TogglePanel.Checked))
        SaveSetting("JalsarioEng-ApplyConfig", "Setting", "GrainDirection", Int(ToggleGrainDirection.Checked))
        SaveSetting("JalsarioEng-ApplyConfig", "Setting", "Covers", Int(ToggleCover.Checked))
        SaveSetting("JalsarioEng-ApplyConfig", "Setting", "Borders", Int(ToggleBorders.Checked))

        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

End Class
