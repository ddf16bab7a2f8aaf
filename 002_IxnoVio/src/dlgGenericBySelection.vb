Imports interop.ICApiIronCAD

' The generic panel dialog for a multiple selection: the material, type and texture every selected part takes.
Public Class dlgGenericBySelection
    Inherits System.Windows.Forms.Form

    Public Property ICBaseApp As IZBaseApp
    Public Property OKEPanel As Generic

    ''' <summary>
    ''' Filling the categories and then picking the standard item by its text raises
    ''' ComboMatCategory_SelectedIndexChanged. That handler fills the materials, and through
    ''' ComboMaterial_ValueChanged the types, so the three combos are filled in this order when the
    ''' dialog opens.
    ''' </summary>
    Private Sub dlgGenericBySelection_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        populateComboMaterialCategories(ComboMatCategory, 0)
        ComboMatCategory.SelectedItem = My.Resources.SN_STANDARD
    End Sub

    Private Function MaterialCategoryText() As String
        ' The standard item stands for the category the data folder names with an empty string, so
        ' it maps to "" both when the lists are filled and when the choice is passed on.
        If ComboMatCategory.Text = My.Resources.SN_STANDARD Then Return ""
        Return ComboMatCategory.Text
    End Function

    Private Sub ComboMatCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMatCategory.SelectedIndexChanged
        populateComboMaterials(MaterialCategoryText(), ComboMaterial)
        ' Picking the first material raises ComboMaterial_ValueChanged, which refills the types
        ' for it. An empty material list leaves the types as they were.
        If ComboMaterial.Items.Count > 0 Then ComboMaterial.SelectedIndex = 0
    End Sub

    Private Sub ComboMaterial_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMaterial.ValueChanged
        populateComboTypes(MaterialCategoryText(), ComboMaterial.Text, ComboMatTypes)
        If ComboMatTypes.Items.Count > 0 Then ComboMatTypes.SelectedIndex = 0
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Only OK applies anything. The category goes as "" for the standard item, and the
        ' material and type go as the combos show them, even when nothing is selected.
        OKEPanel.CreateGenericPanelsBySelection(MaterialCategoryText(), ComboMaterial.Text, ComboMatTypes.Text, toggleApplyTexture.Checked)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
