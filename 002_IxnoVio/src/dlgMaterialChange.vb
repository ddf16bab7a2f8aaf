Imports interop.ICApiIronCAD

' The material change dialog for the selected panels: the new material, type, thickness, grain and references.
Public Class dlgMaterialChange
    Inherits System.Windows.Forms.Form

    Public Property ICBaseApp As IZBaseApp
    Public Property GARDENIAPanel As Pannello

    ''' <summary>
    ''' The controls are built in code rather than by a designer, and WithEvents is set only on the
    ''' ones that have handlers here. ComboType, ComboS and the reference combos are only read when
    ''' OK is pressed.
    ''' </summary>
    Friend WithEvents ComboCategory As New ComboBox With {.Name = "ComboCategory", .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents ComboMaterial As New Infragistics.Win.UltraWinEditors.UltraComboEditor With {.Name = "ComboMaterial"}
    Friend ComboType As New Infragistics.Win.UltraWinEditors.UltraComboEditor With {.Name = "ComboType"}
    Friend ComboS As New ComboBox With {.Name = "ComboS"}
    Friend ToggleApplyThickness As New CheckBox With {.Name = "ToggleApplyThickness", .Bounds = New Rectangle(12, 96, 130, 24)}
    Friend ComboGrain As New ComboBox With {.Name = "ComboGrain", .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend ComboCoverRef As New ComboBox With {.Name = "ComboCoverRef", .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend ComboBorderRef As New ComboBox With {.Name = "ComboBorderRef", .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents btnOk As New Button With {.Name = "btnOk", .Text = "OK", .Bounds = New Rectangle(194, 216, 75, 25)}
    Friend btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Bounds = New Rectangle(275, 216, 75, 25), .DialogResult = DialogResult.Cancel}

    ''' <summary>
    ''' The rows are laid out by the shared dlgMaterials.AddRow helper, 28 pixels apart. The
    ''' thickness row at y = 96 is placed by hand because its check box sits where a label would go.
    ''' </summary>
    Sub New()
        Utils.setActiveLanguage()
        Me.Text = My.Resources.SN_MATERIAL
        Me.ClientSize = New Size(362, 252)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.CancelButton = btnCancel
        dlgMaterials.AddRow(Me, 12, My.Resources.SN_CATEGORY, ComboCategory)
        dlgMaterials.AddRow(Me, 40, My.Resources.SN_MATERIAL, ComboMaterial)
        dlgMaterials.AddRow(Me, 68, My.Resources.SN_MATERIALTYPE, ComboType)
        ComboS.SetBounds(150, 96, 200, 21)
        ToggleApplyThickness.Text = My.Resources.SN_THICKNESS
        dlgMaterials.AddRow(Me, 124, My.Resources.SN_GRAINDIRECTION, ComboGrain)
        dlgMaterials.AddRow(Me, 152, My.Resources.SN_COVERS, ComboCoverRef)
        dlgMaterials.AddRow(Me, 180, My.Resources.SN_BORDERS, ComboBorderRef)
        Me.Controls.AddRange({ComboS, ToggleApplyThickness, btnOk, btnCancel})
        ' Grain modes of ChangeMaterialToPanels; references: unchanged, none, then the face or edge
        ComboGrain.Items.AddRange({"Panel", "Default", "Horizontal", "Vertical", "Depth"})
        ' The index becomes the reference passed on minus one. For example, "1" at index 2 passes
        ' 1, SN_NONE at index 1 passes 0, and the blank item at index 0 passes no call at all.
        ComboCoverRef.Items.AddRange({"", My.Resources.SN_NONE, "1", "2"})
        ComboBorderRef.Items.AddRange({"", My.Resources.SN_NONE, "1", "2", "3", "4"})
    End Sub

    Private Sub dlgMaterialChange_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Starts from the first selected panel's material
        populateComboMaterialCategories(ComboCategory, 0)
        ' FindStringExact gives -1 when the panel's category is not in the list, and Math.Max
        ' turns that into 0, the first item. A change of index raises
        ' ComboCategory_SelectedIndexChanged, which refills the materials.
        ComboCategory.SelectedIndex = Math.Max(0, ComboCategory.FindStringExact(GARDENIAPanel.MaterialCategory))
        ' Material and type are matched after the category has refilled their lists. SelectValue
        ' falls back to the first item when the panel's value is not listed.
        dlgMaterials.SelectValue(ComboMaterial, GARDENIAPanel.Materiale)
        dlgMaterials.SelectValue(ComboType, GARDENIAPanel.MaterialType)
        ComboGrain.SelectedIndex = 0
        ComboCoverRef.SelectedIndex = 0
        ComboBorderRef.SelectedIndex = 0
    End Sub

    Private Sub ComboCategory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboCategory.SelectedIndexChanged
        ' CategoryOf reads index 0 as the standard category, so the category combo must keep the
        ' standard item first.
        populateComboMaterials(dlgMaterials.CategoryOf(ComboCategory), ComboMaterial)
        dlgMaterials.SelectValue(ComboMaterial, "")
    End Sub

    Private Sub ComboMaterial_ValueChanged(sender As Object, e As EventArgs) Handles ComboMaterial.ValueChanged
        populateComboTypes(dlgMaterials.CategoryOf(ComboCategory), ComboMaterial.Text, ComboType)
        populateComboPanelS(dlgMaterials.CategoryOf(ComboCategory), ComboMaterial.Text, ComboS)
        dlgMaterials.SelectValue(ComboType, "")
        ' The thickness list is refilled for the new material and starts on its first value.
        ' ToggleApplyThickness decides on OK whether that value is used at all.
        If ComboS.Items.Count > 0 Then ComboS.SelectedIndex = 0
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' The thickness is checked only when it is to be applied. Val gives 0 for non-numeric text
        ' such as "abc", so that text is rejected too. Exit Sub leaves DialogResult unset, and the
        ' dialog stays open.
        If ToggleApplyThickness.Checked And Val(ComboS.Text) <= 0 Then
            MessageBox.Show(My.Resources.SN_WRONGVALUE, "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim cElmList As New List(Of IZElement)
        ' The scene selection is flattened into a plain list first, so each change call below gets
        ' the same elements.
        AddPanels(CType(ICBaseApp.ActiveDoc, IZSceneDoc).SelectionMgr.GetSelectedElements, cElmList)
        ' The grain is passed as the combo index 0 to 4, in the order the items were added. The
        ' thickness goes as its number together with the flag saying whether to apply it.
        GARDENIAPanel.ChangeMaterialToPanels(cElmList, dlgMaterials.CategoryOf(ComboCategory), ComboMaterial.Text, ComboType.Text, Val(ComboS.Text), ToggleApplyThickness.Checked, ComboGrain.SelectedIndex, 0)
        ' The cover and border references are changed only when a value other than the blank first
        ' item is chosen; each is sent as its index minus one.
        If ComboCoverRef.SelectedIndex > 0 Then GARDENIAPanel.ChangeCoverReferenceToPanels(cElmList, ComboCoverRef.SelectedIndex - 1)
        If ComboBorderRef.SelectedIndex > 0 Then GARDENIAPanel.ChangeBorderReferenceToPanels(cElmList, ComboBorderRef.SelectedIndex - 1)
        ' Setting DialogResult on a form shown with ShowDialog closes it, so no explicit Close is
        ' needed here.
        Me.DialogResult = DialogResult.OK
    End Sub

    ' The selected parts, those of a selected assembly included
    Private Sub AddPanels(cElms As Object, cElmList As List(Of IZElement))
        ' Assemblies are walked recursively, so parts nested at any depth are collected. Every
        ' element that is not an assembly is added, whatever its type.
        For Each cElm As IZElement In cElms
            If cElm.Type = eZElementType.Z_ELEMENT_ASSEMBLY Then AddPanels(cElm.GetChildren, cElmList) Else cElmList.Add(cElm)
        Next
    End Sub

End Class
