Imports Infragistics.Win.UltraWinTree

' The generic panel dialog's behaviour: load from the panel, the handlers that write back into it, OK/Apply/Cancel.
Partial Public Class dlgGeneric

    ''' <summary>
    ''' Sets m_bOnInit so the change handlers fired while the lists are filled and the fields are
    ''' set do not write back into m_cPanel. The lists must be filled before ShowMaterial assigns
    ''' SelectedIndex values, or those indexes would not exist yet.
    ''' </summary>
    Private Sub dlgGeneric_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_bOnInit = True
        For Each c As ComboBox In {ComboMaggH, ComboMaggL, ComboMaggS, ComboMaggHCover, ComboMaggLCover, ComboMaggSCover, ComboMaggHBorder, ComboMaggLBorder, ComboMaggSBorder}
            c.Items.AddRange(New Object() {My.Resources.SN_OVERDIM0, My.Resources.SN_OVERDIM1, My.Resources.SN_OVERDIM2})
        Next
        For Each c As ComboBox In {ComboUnitPanel, ComboUnitCover, ComboUnitBorder}
            c.Items.AddRange(New Object() {My.Resources.SN_PIECES, My.Resources.SN_ML, My.Resources.SN_MQ})
        Next
        ComboStartMode.Items.AddRange(New Object() {"0", "1", "2", "3"})
        ComboEndMode.Items.AddRange(New Object() {"0", "1", "2", "3"})
        populateComboMaterialCategories(ComboMatCategory, 0)
        populateComboMaterialCategories(ComboMatCoverCategory, 3)
        populateComboMaterialCategories(ComboMatBorderCategory, 2)
        populateCategoryCombo(ComboCategory)
        populateDepartmentsList(CheckListDepartment)
        populateComboMaterialsCover("", ComboMaterialCover)
        populateComboPositionNames(ComboCoverPos)
        populateComboPositionNames(ComboBorderPos)

        'tree: the panel, its two covers, its borders (keys "C<n>", "B<n>")
        TreePanel.Nodes.Clear()
        Dim cRoot As UltraTreeNode = TreePanel.Nodes.Add("P", My.Resources.SN_PANELNAME)
        ' The two cover nodes get keys C0 and C1. SelectedKind and SelectedID later split these
        ' keys into a letter and an index.
        For i As Integer = 0 To 1
            cRoot.Nodes.Add("C" & i, My.Resources.SN_COVERNAME & " " & (i + 1)).LeftImages.Add(ImageTreePanel.Images(1))
        Next
        ' The loop stops at BordersCount - 2, so with five borders the nodes are B0 to B3. Border
        ' nodes sit after the two cover nodes, from position 2 on.
        For i As Integer = 0 To m_cPanel.BordersCount - 2
            cRoot.Nodes.Add("B" & i, My.Resources.SN_BORDERNAME & " " & (i + 1)).LeftImages.Add(ImageTreePanel.Images(2))
        Next
        cRoot.ExpandAll()

        txtH.Text = m_cPanel.H
        txtL.Text = m_cPanel.L
        txtS.Text = m_cPanel.S
        ' An empty panel category is shown as the standard entry. MaterialCategoryText maps that
        ' entry back to an empty string.
        ComboMatCategory.SelectedItem = If(m_cPanel.MaterialCategory <> "", m_cPanel.MaterialCategory, My.Resources.SN_STANDARD)
        populateComboMaterials(MaterialCategoryText(), ComboMaterial)
        ' FindStringExact returns -1 for a material not in the list, and Math.Max turns that into
        ' the first item.
        If ComboMaterial.Items.Count > 0 Then ComboMaterial.SelectedIndex = Math.Max(ComboMaterial.FindStringExact(m_cPanel.Materiale), 0)
        ' ComboCategory_SelectedIndexChanged does not check OnInit. The item selected here is
        ' therefore written back to m_cPanel.Category, so an unknown category becomes the first
        ' list item.
        ComboCategory.SelectedIndex = Math.Max(ComboCategory.FindStringExact(m_cPanel.Category), 0)
        If Not m_cPanel.Departments Is Nothing Then
            For Each strDep As String In m_cPanel.Departments
                ' Departments stored on the panel but missing from the list give -1 and are
                ' skipped.
                Dim i As Integer = CheckListDepartment.Items.IndexOf(strDep)
                If i >= 0 Then CheckListDepartment.SetItemChecked(i, True)
            Next
        End If
        'a new panel takes the data of the first material
        ShowMaterial(m_cPanel.Materiale <> ComboMaterial.Text)
        m_bOnInit = False
    End Sub

    ' True while the form is built or filled: the handlers then leave the panel as it is.
    Private Function OnInit() As Boolean
        ' It also returns True when no panel is set, which keeps the handlers from touching a null
        ' panel.
        Return m_bOnInit Or m_cPanel Is Nothing
    End Function

    Private Function MaterialCategoryText() As String
        If ComboMatCategory.Text = My.Resources.SN_STANDARD Then Return ""
        Return ComboMatCategory.Text
    End Function

    ' Fills the types of the chosen material; a newly chosen material takes its data file's values.
    Private Sub ShowMaterial(ByVal bNewMaterial As Boolean)
        ' The caller's flag is saved and restored rather than cleared. Load calls this while the
        ' flag is already set, and it must stay set until Load ends.
        Dim bOnInit As Boolean = m_bOnInit
        m_bOnInit = True
        populateComboTypes(MaterialCategoryText(), ComboMaterial.Text, ComboMatTypes)
        Dim i As Integer = ComboMatTypes.FindStringExact(m_cPanel.MaterialType)
        ' A new material always starts at its first type. Otherwise the stored type is kept, or
        ' the first type is used when the stored one is not listed.
        If bNewMaterial Or i < 0 Then i = 0
        If ComboMatTypes.Items.Count > 0 Then ComboMatTypes.SelectedIndex = i
        ' This must run before the fields below are filled, because they read the values it has
        ' just loaded into the panel.
        If bNewMaterial Then m_cPanel.GetMaterialInformations(MaterialCategoryText(), ComboMatTypes.Text, ComboMaterial.Text)

        ComboMaggH.SelectedIndex = m_cPanel.OverdimOptionH
        ComboMaggL.SelectedIndex = m_cPanel.OverdimOptionL
        ComboMaggS.SelectedIndex = m_cPanel.OverdimOptionS
        txtMaggH.Text = m_cPanel.OverdimValueH
        txtMaggL.Text = m_cPanel.OverdimValueL
        txtMaggS.Text = m_cPanel.OverdimValueS
        ComboUnitPanel.SelectedIndex = m_cPanel.UnitOfMeasure
        txtPricePanel.Text = m_cPanel.UnitPrice
        txtDiscardPanel.Text = m_cPanel.Discard
        txtPartNumber.Text = m_cPanel.PartNumber
        txtDescription.Text = m_cPanel.Description
        ' GrainDirection 0, 1 and 2 map to none, H and L. Any other value leaves all three options
        ' unchecked.
        OptGrainDirNone.Checked = (m_cPanel.GrainDirection = 0)
        OptGrainDirH.Checked = (m_cPanel.GrainDirection = 1)
        OptGrainDirL.Checked = (m_cPanel.GrainDirection = 2)
        toggleApplyTexture.Checked = m_cPanel.ApplyTexture
        m_bOnInit = bOnInit
    End Sub

    Private Sub ComboMatCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMatCategory.SelectedIndexChanged
        If OnInit() Then Exit Sub
        ' Selecting the first material raises ComboMaterial_ValueChanged, which calls
        ' ShowMaterial(True) to load that material's data.
        populateComboMaterials(MaterialCategoryText(), ComboMaterial)
        If ComboMaterial.Items.Count > 0 Then ComboMaterial.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The root node has key P, which matches neither case, so selecting it changes nothing.
    ''' </summary>
    Private Sub TreePanel_AfterSelect(ByVal sender As Object, ByVal e As SelectEventArgs) Handles TreePanel.AfterSelect
        Select Case SelectedKind()
            Case "C"
                updateCoverInfo(SelectedID())
            Case "B"
                updateBorderInfo(SelectedID())
        End Select
    End Sub

    Private Function SelectedKind() As String
        If TreePanel.SelectedNodes.Count = 0 Then Return ""
        Return TreePanel.SelectedNodes(0).Key.Substring(0, 1)
    End Function

    Private Function SelectedID() As Integer
        ' Val reads the digits after the letter, so the key B3 gives 3.
        Return Val(TreePanel.SelectedNodes(0).Key.Substring(1))
    End Function

    Private Sub ComboMaggH_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMaggH.SelectedIndexChanged
        ' The index is 0 to 2, one for each over-dimension entry added in Load.
        If Not OnInit() Then m_cPanel.OverdimOptionH = ComboMaggH.SelectedIndex
    End Sub

    Private Sub ComboMaggL_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMaggL.SelectedIndexChanged
        If Not OnInit() Then m_cPanel.OverdimOptionL = ComboMaggL.SelectedIndex
    End Sub

    Private Sub ComboMaggS_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMaggS.SelectedIndexChanged
        If Not OnInit() Then m_cPanel.OverdimOptionS = ComboMaggS.SelectedIndex
    End Sub

    Private Sub ComboUnitPanel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboUnitPanel.SelectedIndexChanged
        If Not OnInit() Then m_cPanel.UnitOfMeasure = ComboUnitPanel.SelectedIndex
    End Sub

    ' An over-dimension must be a number or a formula of H, L and S; a wrong one is marked and not kept.
    Private Sub txtMagg_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMaggH.Validating, txtMaggL.Validating, txtMaggS.Validating
        ' One handler serves all three boxes, so sender decides which panel value is written.
        Dim cText As TextBox = sender
        Try
            ' The error is cleared first so that a corrected entry loses its marker.
            Me.ErrorProvider.SetError(cText, "")
            ' The result is discarded. The call is there to throw on text that is neither a number
            ' nor a formula of the panel's H, L and S, and the raw text is what gets stored.
            EvaluateExpression(cText.Text, m_cPanel.H, m_cPanel.L, m_cPanel.S)
            Me.LblStatus.Text = ""
            If cText Is txtMaggH Then m_cPanel.OverdimValueH = cText.Text
            If cText Is txtMaggL Then m_cPanel.OverdimValueL = cText.Text
            If cText Is txtMaggS Then m_cPanel.OverdimValueS = cText.Text
        Catch ex As Exception
            ' The panel keeps its previous value. ApplyChanges reads this error text and refuses
            ' to apply.
            Me.ErrorProvider.SetError(cText, "Syntax Error")
        End Try
    End Sub

    Private Sub OptGrainDir_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptGrainDirH.CheckedChanged, OptGrainDirL.CheckedChanged, OptGrainDirNone.CheckedChanged
        ' Switching options raises this handler for both the option turned off and the one turned
        ' on, and only the one turned on writes.
        If OnInit() OrElse Not sender.Checked Then Exit Sub
        If sender Is OptGrainDirNone Then m_cPanel.GrainDirection = 0
        If sender Is OptGrainDirH Then m_cPanel.GrainDirection = 1
        If sender Is OptGrainDirL Then m_cPanel.GrainDirection = 2
    End Sub

    ' Turns the grain (and so the texture) between the H and L directions.
    Private Sub btnTurnTexture_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTurnTexture.Click
        ' Setting Checked raises OptGrainDir_CheckedChanged, which stores the new direction. The
        ' button leaves the none direction as it is.
        If OptGrainDirH.Checked Then
            OptGrainDirL.Checked = True
        ElseIf OptGrainDirL.Checked Then
            OptGrainDirH.Checked = True
        End If
    End Sub

    Private Sub toggleApplyTexture_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles toggleApplyTexture.CheckedChanged
        ' This handler can fire before a panel is assigned.
        If m_cPanel Is Nothing Then Exit Sub
        btnTurnTexture.Enabled = toggleApplyTexture.Checked
        picStandard.Image = Nothing
        Dim strFile As String = GetPanelFolder() & "\Images\" & m_cPanel.Texture
        ' The picture is shown only when texture is on, a texture name is set and the file exists
        ' under the panel folder's Images. In every other case it stays cleared.
        If toggleApplyTexture.Checked And m_cPanel.Texture <> "" And My.Computer.FileSystem.FileExists(strFile) Then picStandard.ImageLocation = strFile
    End Sub

    Private Sub OptCoverOn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptCoverOn.CheckedChanged
        ' updateCoverInfo sets m_bDontUpdateCover while it loads a cover, so showing a cover does
        ' not write its state back.
        If OnInit() Or m_bDontUpdateCover Or SelectedKind() <> "C" Then Exit Sub
        ' With apply-to-all checked, both covers 0 and 1 are set. Otherwise only the selected one
        ' is set.
        For Each i As Integer In If(ToggleApplyToAllCovers.Checked, {0, 1}, {SelectedID()})
            m_cPanel(i).IsActive = OptCoverOn.Checked
            'a cover switched on without a material takes the first of the list
            If OptCoverOn.Checked And m_cPanel(i).Materiale = "" And ComboMaterialCover.Items.Count > 0 Then
                m_cPanel(i).MaterialCategory = ""
                m_cPanel(i).Materiale = ComboMaterialCover.Items(0).DataValue
                populateCoverInformations("", m_cPanel(i).Materiale, m_cPanel(i))
            End If
        Next
        ' The fields are reloaded so the form shows the state just written, including a material
        ' picked here.
        updateCoverInfo(SelectedID())
    End Sub

    ' Checked: the other cover takes the selected cover's state.
    Private Sub ToggleApplyToAllCovers_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToggleApplyToAllCovers.CheckedChanged
        ' 1 - SelectedID() selects the other cover: cover 0 gives 1, and cover 1 gives 0.
        If ToggleApplyToAllCovers.Checked And SelectedKind() = "C" Then m_cPanel(1 - SelectedID()).IsActive = m_cPanel(SelectedID()).IsActive
    End Sub

    Private Sub ComboCoverPos_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ComboCoverPos.Validating
        If SelectedKind() = "C" Then m_cPanel(SelectedID()).PositionNote = ComboCoverPos.Text
    End Sub

    Private Sub btnInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInfo.Click
        MessageBox.Show(m_cPanel.PartNumber & vbCrLf & m_cPanel.Description & vbCrLf & My.Resources.SN_PRICE & ": " & m_cPanel.GetTotalPrice(), Me.Text)
    End Sub

    ' Writes the dialog into the part: a new panel is made generic, an existing one updated.
    Private Function ApplyChanges() As Boolean
        ' ValidationConstraints.None validates every child control. Text still being typed in an
        ' over-dimension box is therefore checked and stored before the error check below.
        Me.ValidateChildren(ValidationConstraints.None)
        For Each cText As TextBox In {txtMaggH, txtMaggL, txtMaggS}
            ' A box marked by txtMagg_Validating stops the apply before anything is written.
            If Me.ErrorProvider.GetError(cText) <> "" Then
                Me.LblStatus.Text = My.Resources.SN_WRONGVALUE
                MessageBox.Show(My.Resources.SN_WRONGVALUE, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        Next
        ' The expressions are assigned to themselves so their setters run again after the type has
        ' changed. The typed part number and description are kept only when the type is unchanged.
        If ComboMatTypes.Text <> m_cPanel.MaterialType Then
            m_cPanel.MaterialType = ComboMatTypes.Text
            m_cPanel.CodeExpression = m_cPanel.CodeExpression
            m_cPanel.DescrExpression = m_cPanel.DescrExpression
        Else
            m_cPanel.PartNumber = txtPartNumber.Text
            m_cPanel.Description = txtDescription.Text
        End If
        ' Val yields 0 for text with no leading number and stops at the first character it cannot
        ' read, so "12,5" gives 12.
        m_cPanel.UnitPrice = Val(txtPricePanel.Text)
        m_cPanel.Discard = Val(txtDiscardPanel.Text)
        m_cPanel.Departments = CheckListDepartment.CheckedItems.Cast(Of String).ToArray()
        m_cPanel.ApplyTexture = toggleApplyTexture.Checked
        ' The first apply creates the generic panel, and later applies update it. Setting
        ' m_bOnEdit keeps an Apply followed by OK from creating it twice.
        If m_bOnEdit Then
            m_cPanel.UpdatePanelInformations()
            m_cPanel(0).SetCoverInformation()
            m_cPanel(1).SetCoverInformation()
            m_cPanel.UpdateBorderInformations()
        Else
            m_cPanel.CreateGenericPanel()
            m_bOnEdit = True
        End If
        Return True
    End Function

    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ApplyChanges()
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' The dialog stays open when ApplyChanges refuses, so the user can fix the marked value.
        If Not ApplyChanges() Then Exit Sub
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
