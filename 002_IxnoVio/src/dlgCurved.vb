Imports interop.ICApiIronCAD

' The curved panel dialog: material (category, material, type) and sizes L and S of the panel in
' GARDENIAPanel, from the Curved data folder; OK writes them to the panel, Cancel leaves it as it is.
Public Class dlgCurved
    Inherits System.Windows.Forms.Form

    Public Property ICBaseApp As IZBaseApp
    Public Property GARDENIAPanel As Curved
    Public Property OnEdit As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    ' Category index 0 is the standard one: the files right in the Curved folder.
    Private ReadOnly Property MaterialCategory As String
        Get
            Return If(ComboCategory.SelectedIndex > 0, ComboCategory.Text, "")
        End Get
    End Property

    Private Sub dlgCurved_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        populateComboMaterialCategories(ComboCategory, 1)
        ComboCategory.SelectedIndex = 0
        syncCombo(ComboCategory, GARDENIAPanel.MaterialCategory)
        syncCombo(ComboMaterial, GARDENIAPanel.Materiale)
        syncCombo(ComboMatTypes, GARDENIAPanel.MaterialType)
        ComboL.Text = GARDENIAPanel.L
        ComboS.Text = GARDENIAPanel.S
        LblH.Text = Math.Round(GARDENIAPanel.H, 1)
        ' A new panel shows its texture
        ToggleApplyTexture.Checked = GARDENIAPanel.ApplyTexture Or Not OnEdit
    End Sub

    Private Sub syncCombo(ByVal cCombo As Object, ByVal strValue As String)
        Dim i As Integer = cCombo.FindStringExact(strValue)
        If i >= 0 Then cCombo.SelectedIndex = i
    End Sub

    Private Sub ComboCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboCategory.SelectedIndexChanged
        populateComboCurvedMaterials(MaterialCategory, ComboMaterial)
        If ComboMaterial.Items.Count > 0 Then ComboMaterial.SelectedIndex = 0
    End Sub

    Private Sub ComboMaterial_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMaterial.ValueChanged
        populateComboCurvedTypes(MaterialCategory, ComboMaterial.Text, ComboMatTypes)
        If ComboMatTypes.Items.Count > 0 Then ComboMatTypes.SelectedIndex = 0
        ' The sizes typed stay; the lists offer the material's ones
        Dim strL As String = ComboL.Text, strS As String = ComboS.Text
        populateComboCurvedDimensions(MaterialCategory, ComboMaterial.Text, ComboL, ComboS)
        ComboL.Text = strL
        ComboS.Text = strS
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim dL As Double = Val(ComboL.Text), dS As Double = Val(ComboS.Text)
        If dL <= 0 Or dS <= 0 Or ComboMaterial.Text = "" Then
            MessageBox.Show(My.Resources.SN_WRONGVALUE, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Material first (the type looks its texture up), S before the price, H for the code
        With GARDENIAPanel
            .MaterialCategory = MaterialCategory
            .Materiale = ComboMaterial.Text
            .MaterialType = ComboMatTypes.Text
            .S = dS
            .L = dL
            LblH.Text = Math.Round(.H, 1)
        End With
        populatePanelInformations(GARDENIAPanel.MaterialCategory, GARDENIAPanel.Materiale, GARDENIAPanel)
        GARDENIAPanel.ApplyTexture = ToggleApplyTexture.Checked
        GARDENIAPanel.setBOMInformations()
        ' Sizes of the next new curved panel
        SaveSetting("JalsarioEng-Panel", "PanelCurved", "L", dL)
        SaveSetting("JalsarioEng-Panel", "PanelCurved", "S", dS)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
