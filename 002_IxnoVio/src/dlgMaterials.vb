Imports interop.ICApiIronCAD

' The material library dialog: the categories and materials of the data folder and the values of the chosen one.
Public Class dlgMaterials
    Inherits System.Windows.Forms.Form

    Public Property ICBaseApp As IZBaseApp
    Public Property OKEPanel As Pannello

    ''' <summary>
    ''' The shared helpers below (AddRow, CategoryOf, SelectValue) are also used by
    ''' dlgMaterialChange, so a change to them affects both dialogs.
    ''' </summary>
    Friend WithEvents ComboCategory As New ComboBox With {.Name = "ComboCategory", .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents ComboMaterial As New Infragistics.Win.UltraWinEditors.UltraComboEditor With {.Name = "ComboMaterial"}
    Friend WithEvents ComboType As New Infragistics.Win.UltraWinEditors.UltraComboEditor With {.Name = "ComboType"}
    Friend WithEvents ComboS As New ComboBox With {.Name = "ComboS"}
    ''' <summary>
    ''' The grid has three columns: name, value, and a third cell that only the oversize rows fill,
    ''' with option and value side by side.
    ''' </summary>
    Friend GridMaterial As New DataGridView With {.Name = "GridMaterial", .ReadOnly = True, .ColumnCount = 3, .ColumnHeadersVisible = False, .RowHeadersVisible = False, .AllowUserToAddRows = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .Bounds = New Rectangle(12, 124, 420, 300)}

    Sub New()
        Utils.setActiveLanguage()
        Me.Text = My.Resources.SN_MATERIAL
        Me.ClientSize = New Size(444, 436)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        AddRow(Me, 12, My.Resources.SN_CATEGORY, ComboCategory)
        AddRow(Me, 40, My.Resources.SN_MATERIAL, ComboMaterial)
        AddRow(Me, 68, My.Resources.SN_MATERIALTYPE, ComboType)
        AddRow(Me, 96, My.Resources.SN_THICKNESS, ComboS)
        Me.Controls.Add(GridMaterial)
    End Sub

    ' Adds a label and its control on one row
    Friend Shared Sub AddRow(f As Form, y As Integer, strText As String, c As Control)
        ' The label is moved down 3 pixels so its text lines up with the control next to it. For
        ' example, a row at y = 40 puts the label at (12, 43) and the control at (150, 40), 200 ×
        ' 21.
        f.Controls.Add(New Label With {.Text = strText, .Location = New Point(12, y + 3), .AutoSize = True})
        c.SetBounds(150, y, 200, 21)
        f.Controls.Add(c)
    End Sub

    ' The category as the data folder names it (standard = "")
    Friend Shared Function CategoryOf(c As ComboBox) As String
        ' Index 0 is read as the standard category and -1, no selection, as well. Both give "",
        ' the name the data folder uses for it.
        If c.SelectedIndex <= 0 Then Return ""
        Return c.Text
    End Function

    ' Selects the item of that text, else the first one
    Friend Shared Sub SelectValue(c As Infragistics.Win.UltraWinEditors.UltraComboEditor, strValue As String)
        ' FindStringExact gives -1 when the text is absent, and Math.Min(0, Count - 1) is 0 for a
        ' filled list and -1 for an empty one. So "X" found at 3 selects 3, an absent value in a
        ' list of 5 selects 0, and an empty list selects -1.
        c.SelectedIndex = Math.Max(c.FindStringExact(strValue), Math.Min(0, c.Items.Count - 1))
    End Sub

    Private Sub dlgMaterials_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        populateComboMaterialCategories(ComboCategory, 0)
        ' Setting the index raises ComboCategory_SelectedIndexChanged only if it changes, and that
        ' handler starts the fill of materials, types and thicknesses.
        ComboCategory.SelectedIndex = 0
    End Sub

    Private Sub ComboCategory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboCategory.SelectedIndexChanged
        populateComboMaterials(CategoryOf(ComboCategory), ComboMaterial)
        SelectValue(ComboMaterial, "")
    End Sub

    Private Sub ComboMaterial_ValueChanged(sender As Object, e As EventArgs) Handles ComboMaterial.ValueChanged
        populateComboTypes(CategoryOf(ComboCategory), ComboMaterial.Text, ComboType)
        populateComboPanelS(CategoryOf(ComboCategory), ComboMaterial.Text, ComboS)
        ' The thickness is set before the type, so ShowValues, raised through
        ' ComboType_ValueChanged or ComboS.TextChanged, already sees it. The explicit ShowValues
        ' call covers the case where the type's value does not change.
        If ComboS.Items.Count > 0 Then ComboS.SelectedIndex = 0
        SelectValue(ComboType, "")
        ShowValues()
    End Sub

    ''' <summary>
    ''' One handler serves both the type and the thickness, so either change redraws the grid.
    ''' </summary>
    Private Sub ComboType_ValueChanged(sender As Object, e As EventArgs) Handles ComboType.ValueChanged, ComboS.TextChanged
        ShowValues()
    End Sub

    ' Shows the values the material file gives for the chosen type and thickness
    Private Sub ShowValues()
        ' The grid is cleared first, so a material the file cannot resolve leaves it empty rather
        ' than showing the previous material's values.
        GridMaterial.Rows.Clear()
        ' A new Pannello is used only for the lookup and display; the OKEPanel property is never
        ' touched here.
        Dim cPanel As New Pannello
        cPanel.MaterialCategory = CategoryOf(ComboCategory)
        cPanel.Materiale = ComboMaterial.Text
        cPanel.S = Val(ComboS.Text)
        cPanel.MaterialType = ComboType.Text
        ' populatePanelInformations fills the remaining values of cPanel from the material file
        ' for the category, material, type and thickness set above. A False result stops before
        ' any row is added.
        If Not populatePanelInformations(cPanel.MaterialCategory, cPanel.Materiale, cPanel) Then Exit Sub
        With GridMaterial.Rows
            .Add(My.Resources.Sn_TEXTURE, cPanel.Texture)
            .Add(My.Resources.SN_TRANSPARENCY, cPanel.Transparency)
            .Add(My.Resources.SN_UNITPRICE, cPanel.UnitPrice)
            ' Choose is 1-based, so UnitOfMeasure 0 shows pieces, 1 shows SN_ML and 2 shows SN_MQ.
            ' A value outside 0 to 2 makes Choose return Nothing, and the cell stays blank.
            .Add(My.Resources.SN_UNITOFMEASURE, Choose(cPanel.UnitOfMeasure + 1, My.Resources.SN_PIECES, My.Resources.SN_ML, My.Resources.SN_MQ))
            .Add(My.Resources.SN_DISCARD, cPanel.Discard)
            .Add("DM", cPanel.Density)
            .Add(My.Resources.SN_GRAINDIRECTION, Choose(cPanel.GrainDirection + 1, My.Resources.SN_NONE, My.Resources.SN_ALONG_H, My.Resources.SN_ALONG_l))
            ' Each oversize row fills all three columns: name, option index and value expression.
            .Add(My.Resources.SN_OVERDIMH, cPanel.OverdimOptionH, cPanel.OverdimValueH)
            .Add(My.Resources.SN_OVERDIML, cPanel.OverdimOptionL, cPanel.OverdimValueL)
            .Add(My.Resources.SN_OVERDIMS, cPanel.OverdimOptionS, cPanel.OverdimValueS)
            .Add("Code", cPanel.CodeExpression)
            .Add(My.Resources.SN_DESCRIPTION, cPanel.DescrExpression)
        End With
    End Sub

End Class
