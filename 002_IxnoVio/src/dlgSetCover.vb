Imports interop.ICApiIronCAD

' The face cover setting dialog: material, type and thickness of one cover of a panel, from the Covers data folder.
Public Class dlgSetCover
    Inherits System.Windows.Forms.Form

    Public Property ICBaseApp As IZBaseApp
    Public Property GARDENIAPanel As Pannello
    ''' <summary>
    ''' Index passed to the panel's default indexer, 0 or 1 as the picker finds it; Load reads it,
    ''' so it must be set before the dialog is shown.
    ''' </summary>
    Public Property CoverNumber As Integer

    Friend WithEvents ToggleCoverOn As New CheckBox
    Friend WithEvents ComboMatCoverCategory As New ComboBox
    Friend WithEvents ComboMaterialCover As New Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ComboMatTypesCover As New Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ComboSCover As New ComboBox
    Friend WithEvents btnOk As New Button
    Friend WithEvents btnCancel As New Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Dim strLabels() As String = {My.Resources.SN_COVERS, My.Resources.SN_CATEGORY, My.Resources.SN_MATERIAL, My.Resources.SN_TYPE, My.Resources.SN_THICKNESS}
        Dim cControls() As Control = {ToggleCoverOn, ComboMatCoverCategory, ComboMaterialCover, ComboMatTypesCover, ComboSCover}
        For i As Integer = 0 To cControls.Length - 1
            Me.Controls.Add(New Label With {.Text = strLabels(i), .Location = New Point(12, 15 + i * 30), .AutoSize = True})
            cControls(i).SetBounds(130, 12 + i * 30, 180, 24)
            Me.Controls.Add(cControls(i))
        Next
        ComboMatCoverCategory.DropDownStyle = ComboBoxStyle.DropDownList
        btnOk.Text = "OK"
        btnOk.SetBounds(130, 165, 85, 26)
        btnCancel.Text = "Cancel"
        btnCancel.SetBounds(225, 165, 85, 26)
        btnCancel.DialogResult = DialogResult.Cancel
        Me.Controls.AddRange({btnOk, btnCancel})
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
        Me.ClientSize = New Size(325, 205)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = My.Resources.SN_TAB_COVER
    End Sub

    ' The category as the data folder names it: "" for the standard one
    Private Function CoverCategory() As String
        If ComboMatCoverCategory.SelectedIndex <= 0 Then Return ""
        Return ComboMatCoverCategory.Text
    End Function

    Private Sub dlgSetCover_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cCover As Cover = GARDENIAPanel(CoverNumber)
        populateComboMaterialCategories(ComboMatCoverCategory, 3)
        ' An unknown stored category gives -1 from FindStringExact and falls back to 0. Assigning
        ' the index fires the category handler, which fills the materials before the stored cover
        ' values replace the preselection.
        ComboMatCoverCategory.SelectedIndex = Math.Max(0, ComboMatCoverCategory.FindStringExact(cCover.MaterialCategory))
        ToggleCoverOn.Checked = cCover.IsActive
        ' An inactive cover shows the first entries the cascade picked.
        If cCover.IsActive Then
            ComboMaterialCover.Text = cCover.Materiale
            ComboMatTypesCover.Text = cCover.MaterialType
            ComboSCover.Text = cCover.Thickness
        End If
    End Sub

    Private Sub ComboMatCoverCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMatCoverCategory.SelectedIndexChanged
        populateComboMaterialsCover(CoverCategory(), ComboMaterialCover)
        ' Selecting the first material fires ValueChanged, which then fills the type and thickness
        ' lists.
        If ComboMaterialCover.Items.Count > 0 Then ComboMaterialCover.SelectedIndex = 0
    End Sub

    Private Sub ComboMaterialCover_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMaterialCover.ValueChanged
        populateComboTypesCover(CoverCategory(), ComboMaterialCover.Text, ComboMatTypesCover)
        ' Both lists are refilled together from the current category and material, so a new
        ' material resets any type or thickness picked before.
        populateComboCoverS(CoverCategory(), ComboMaterialCover.Text, ComboSCover)
        If ComboMatTypesCover.Items.Count > 0 Then ComboMatTypesCover.SelectedIndex = 0
        If ComboSCover.Items.Count > 0 Then ComboSCover.SelectedIndex = 0
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Val takes the leading number: "0.6" gives 0.6, while "0" or text without a number gives
        ' 0 and is refused below.
        Dim dThickness As Double = Val(ComboSCover.Text)
        ' The check applies only when the cover is on; an inactive cover is saved as it is.
        If ToggleCoverOn.Checked And (ComboMatTypesCover.Text = "" Or dThickness <= 0) Then
            MessageBox.Show(My.Resources.SN_WRONGVALUE, "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Without a DialogResult the dialog stays open.
            Exit Sub
        End If
        Dim cCover As Cover = GARDENIAPanel(CoverNumber)
        cCover.IsActive = ToggleCoverOn.Checked
        If cCover.IsActive Then
            ' Category and material first: the type and thickness setters look up texture and price with them
            cCover.MaterialCategory = CoverCategory()
            cCover.Materiale = ComboMaterialCover.Text
            ' Unlike the border dialog, the type text is stored whole, with no " | " split.
            cCover.MaterialType = ComboMatTypesCover.Text
            cCover.Thickness = dThickness
            ' Called only after the cover holds all four values, since it is given them from the
            ' cover itself.
            populateCoverInformations(cCover.MaterialCategory, cCover.Materiale, cCover)
        End If
        ' Runs whether or not the cover is active, so switching a cover off is also written back.
        cCover.SetCoverInformation()
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub dlgSetCover_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Passing -1 clears the picker's highlight on every close, including Cancel.
        GARDENIAPanel.HilightSelectedCover(-1)
    End Sub

End Class
