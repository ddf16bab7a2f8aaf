Imports interop.ICApiIronCAD

' The edge border setting dialog: material, type and thickness of one border of a panel, from the Borders data folder.
Public Class dlgSetBorder
    Inherits System.Windows.Forms.Form

    Public Property ICBaseApp As IZBaseApp
    Public Property GARDENIAPanel As Pannello
    ''' <summary>
    ''' Index into GARDENIAPanel.Borders; Load reads both, so they must be set before the dialog is
    ''' shown.
    ''' </summary>
    Public Property BorderNumber As Integer

    Friend WithEvents ToggleBorderOn As New CheckBox
    Friend WithEvents ComboMatBorderCategory As New ComboBox
    Friend WithEvents ComboMaterialBorder As New Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ComboMatTypesBorder As New Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ComboSBorder As New ComboBox
    Friend WithEvents btnOk As New Button
    Friend WithEvents btnCancel As New Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Dim strLabels() As String = {My.Resources.SN_BORDERS, My.Resources.SN_CATEGORY, My.Resources.SN_MATERIAL, My.Resources.SN_TYPE, My.Resources.SN_THICKNESS}
        Dim cControls() As Control = {ToggleBorderOn, ComboMatBorderCategory, ComboMaterialBorder, ComboMatTypesBorder, ComboSBorder}
        For i As Integer = 0 To cControls.Length - 1
            Me.Controls.Add(New Label With {.Text = strLabels(i), .Location = New Point(12, 15 + i * 30), .AutoSize = True})
            cControls(i).SetBounds(130, 12 + i * 30, 180, 24)
            Me.Controls.Add(cControls(i))
        Next
        ComboMatBorderCategory.DropDownStyle = ComboBoxStyle.DropDownList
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
        Me.Text = My.Resources.SN_TAB_BORDER
    End Sub

    ' The category as the data folder names it: "" for the standard one
    Private Function BorderCategory() As String
        If ComboMatBorderCategory.SelectedIndex <= 0 Then Return ""
        Return ComboMatBorderCategory.Text
    End Function

    Private Sub dlgSetBorder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cBorder As Border = GARDENIAPanel.Borders(BorderNumber)
        populateComboMaterialCategories(ComboMatBorderCategory, 2)
        ' FindStringExact gives -1 for a category not in the list, and Math.Max turns that into 0,
        ' the standard entry. Setting the index fires SelectedIndexChanged, which refills and
        ' preselects the material list before the stored values below overwrite the texts.
        ComboMatBorderCategory.SelectedIndex = Math.Max(0, ComboMatBorderCategory.FindStringExact(cBorder.MaterialCategory))
        ToggleBorderOn.Checked = cBorder.IsActive
        ' An inactive border keeps whatever the category cascade preselected, so turning it on
        ' offers the first material, type and thickness.
        If cBorder.IsActive Then
            ComboMaterialBorder.Text = cBorder.Materiale
            ComboMatTypesBorder.Text = cBorder.MaterialType
            ComboSBorder.Text = cBorder.Thickness
        End If
    End Sub

    Private Sub ComboMatBorderCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMatBorderCategory.SelectedIndexChanged
        populateComboMaterialsBorder(BorderCategory(), ComboMaterialBorder)
        ' Choosing the first material in turn fires ValueChanged, which fills the type and
        ' thickness lists.
        If ComboMaterialBorder.Items.Count > 0 Then ComboMaterialBorder.SelectedIndex = 0
    End Sub

    Private Sub ComboMaterialBorder_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMaterialBorder.ValueChanged
        ' Both lists are refilled from the same category and material, so changing the material
        ' discards the type and thickness chosen before.
        populateComboTypesBorder(BorderCategory(), ComboMaterialBorder.Text, ComboMatTypesBorder)
        populateComboBorderS(BorderCategory(), ComboMaterialBorder.Text, ComboSBorder)
        If ComboMatTypesBorder.Items.Count > 0 Then ComboMatTypesBorder.SelectedIndex = 0
        If ComboSBorder.Items.Count > 0 Then ComboSBorder.SelectedIndex = 0
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Val reads only the leading number: "1.5 mm" gives 1.5, and text with no number gives 0,
        ' which the check below refuses.
        Dim dThickness As Double = Val(ComboSBorder.Text)
        ' Only an active border is checked; switching it off saves without looking at the other
        ' fields.
        If ToggleBorderOn.Checked And (ComboMatTypesBorder.Text = "" Or dThickness <= 0) Then
            MessageBox.Show(My.Resources.SN_WRONGVALUE, "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' DialogResult stays unset, so the dialog remains open for a correction.
            Exit Sub
        End If
        Dim cBorder As Border = GARDENIAPanel.Borders(BorderNumber)
        ' When the border is switched off, the material fields keep their old values and only the
        ' flag changes before the border is written back.
        cBorder.IsActive = ToggleBorderOn.Checked
        If cBorder.IsActive Then
            ' Category and material first: the type and thickness setters look up texture and price with them
            cBorder.MaterialCategory = BorderCategory()
            cBorder.Materiale = ComboMaterialBorder.Text
            ' A type shown as "type | description" is stored as its type
            cBorder.MaterialType = Split(ComboMatTypesBorder.Text, " | ")(0)
            cBorder.Thickness = dThickness
            ' Runs once all four values are on the border, since it reads the category and
            ' material back from it.
            populateBorderInformations(cBorder.MaterialCategory, cBorder.Materiale, cBorder)
        End If
        cBorder.SetBorderInformation()
        ' Setting DialogResult closes the modal dialog, which triggers FormClosed.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub dlgSetBorder_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Passing -1 clears the highlight set by the picker, on OK and Cancel alike.
        GARDENIAPanel.HilightSelectedBorder(-1)
    End Sub

End Class
