Imports Infragistics.Win.UltraWinTree

' Code behind the panel dialog: shows the panel's values, writes them back on OK / Apply,
' configurations, covers and borders.
Partial Public Class dlgPanel

    ''' <summary>
    ''' Utils.setActiveLanguage runs before InitializeComponent, so whatever it sets is already in
    ''' place when the designer code builds the controls.
    ''' </summary>
    Public Sub New()
        Utils.setActiveLanguage()
        InitializeComponent()
    End Sub

    Private Sub dlgPanel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' While m_bOnInit is True, the combo handlers that refill lists return at once. This lets
        ' the lists below be filled and selected without cascading reloads.
        m_bOnInit = True
        'OK closes only when the values are taken
        btnOk.DialogResult = DialogResult.None
        ' The last window position is read back with GetSetting, using the current position as the
        ' default. It is stored again in dlgPanel_FormClosed.
        Me.Top = Val(GetSetting("JalsarioEng-Panel", "Dialog", "Top", Me.Top))
        Me.Left = Val(GetSetting("JalsarioEng-Panel", "Dialog", "Left", Me.Left))
        Dim arrOverdim() As Object = {My.Resources.SN_OVERDIM0, My.Resources.SN_OVERDIM1, My.Resources.SN_OVERDIM2}
        ' The same three oversize options go into all nine combos, so each combo's index equals
        ' the OverdimOption value of the panel, cover or border.
        For Each c As ComboBox In {ComboMaggH, ComboMaggL, ComboMaggS, ComboMaggHCover, ComboMaggLCover, ComboMaggSCover, ComboMaggHBorder, ComboMaggLBorder, ComboMaggSBorder}
            c.Items.AddRange(arrOverdim)
        Next
        ' The unit index is the UnitOfMeasure value: 0 pieces, 1 SN_ML, 2 SN_MQ.
        For Each c As ComboBox In {ComboUnitPanel, ComboUnitCover, ComboUnitBorder}
            c.Items.AddRange(New Object() {My.Resources.SN_PIECES, My.Resources.SN_ML, My.Resources.SN_MQ})
        Next
        ' Modes 0 to 3 are also the digit in the preview image names chosen in
        ' ComboPlaceMode_SelectedIndexChanged.
        For Each c As ComboBox In {ComboStartMode, ComboEndMode}
            c.Items.AddRange(New Object() {"0", "1", "2", "3"})
        Next
        ' Index 1 is the user section, which applyChanges turns into ByUserSection = True.
        ComboPanelType.Items.AddRange(New Object() {My.Resources.SN_PANELSTD, My.Resources.SN_PANELUSR})
        populateComboMaterialCategories(ComboMatCategory, 0)
        populateComboMaterialCategories(ComboCatMatBorder, 2)
        populateComboMaterialCategories(ComboCatMatCover, 3)
        populateCategoryCombo(ComboCategory)
        populateDepartmentsList(CheckListDepartment)
        populateTreatmentsList(CheckListTreatmentCover)
        populateTreatmentsList(CheckListTreatmentBorder)
        populateComboPositionNames(ComboCoverPos)
        populateComboPositionNames(ComboBorderPos)
        ' Column 0 holds the title and column 1 the value; applyChanges reads them back by these
        ' positions.
        GridCustom.ColumnCount = 2
        populateConfigTree()
        ' showPanel comes last because it selects values in the lists filled above and rebuilds
        ' the cover and border tree.
        showPanel()
        m_bOnInit = False
    End Sub

    'fills the controls from the panel
    Private Sub showPanel()
        ' showPanel sets the flag itself because it also runs after Apply, after a configuration
        ' is made or applied, and when the form loads.
        m_bOnInit = True
        With m_cPanel
            ' The lists are filled from the panel's own values, not from the combos' text, because
            ' the handlers are muted. Each fill needs the one before it: category, then materials,
            ' then types and dimensions.
            selectCategory(ComboMatCategory, .MaterialCategory)
            populateComboMaterials(.MaterialCategory, ComboMaterial)
            ' A material that is not in the list gives index -1, which leaves the combo with
            ' nothing selected.
            ComboMaterial.SelectedIndex = ComboMaterial.FindStringExact(.Materiale)
            populateComboTypes(.MaterialCategory, .Materiale, ComboMatTypes)
            ComboMatTypes.SelectedIndex = ComboMatTypes.FindStringExact(.MaterialType)
            ' The H, L and S lists are filled for the material, and then their text is set to the
            ' panel's sizes even when those sizes are not in the lists.
            populateComboDimensions(.MaterialCategory, .Materiale, ComboH, ComboL, ComboS)
            ComboH.Text = .H
            ComboL.Text = .L
            ComboS.Text = .S
            ComboPanelType.SelectedIndex = If(.ByUserSection, 1, 0)
            TogglePanelH.Checked = .FixedH
            TogglePanelL.Checked = .FixedL
            TogglePanelS.Checked = .FixedS
            ToggleAutoCode.Checked = .CodeAuto
            ToggleAutoDescr.Checked = .DescrAuto
            txtPartNumber.Text = .PartNumber
            txtDescription.Text = .Description
            toggleApplyTexture.Checked = .ApplyTexture
            ' showMaterialData is shared with ComboMatTypes_ValueChanged, which calls it with a
            ' temporary panel instead of m_cPanel.
            showMaterialData(m_cPanel)
            ComboCategory.SelectedIndex = ComboCategory.FindStringExact(.Category)
            checkItems(CheckListDepartment, .Departments)
            'custom data: the titles of the data folder with the panel's values
            Dim cTitles As New Pannello
            ' cTitles is a fresh Pannello used only to get the custom titles of the data folder;
            ' its values are ignored.
            populateCustomNames(cTitles)
            GridCustom.Rows.Clear()
            For Each t As tCustomData In If(cTitles.CustomData, {})
                ' Each non-empty title gets the panel's value with the same title, or "_" when the
                ' panel has none. For example, titles A and B with a panel holding A = 5 give the
                ' rows A 5 and B _. applyChanges writes "_" back as the value.
                If t.strTitle <> "" Then GridCustom.Rows.Add(t.strTitle, If(.CustomData, {}).Where(Function(c) c.strTitle = t.strTitle).Select(Function(c) c.strValue).DefaultIfEmpty("_").First())
            Next
            'chamfers
            ComboEdgeTop.SelectedIndex = .GetUpperEdgeChamfer()
            ' The chamfer values are used directly as combo indexes, so they must stay within the
            ' items of each combo.
            ComboEdgeBottom.SelectedIndex = .GetBottomEdgeChamfer()
            Dim iLeft, iRight As Integer
            .GetLateralEdgeChamfer(iLeft, iRight)
            ComboEdgeLeft.SelectedIndex = iLeft
            ComboEdgeRight.SelectedIndex = iRight
            'curved panel
            ToggleCurved.Checked = .IsCurvedPanel
            ' Called directly because CheckedChanged does not fire when Checked keeps its value,
            ' and the curved controls would otherwise keep a stale Enabled state.
            ToggleCurved_CheckedChanged(Nothing, Nothing)
            ' Mode 0 shows the cord height. ComboCurvedMode_SelectedIndexChanged is muted here, so
            ' ComboVar is filled explicitly on the next line.
            ComboCurvedMode.SelectedIndex = 0
            ComboVar.Text = Math.Round(.CordHeight, 3)
            ' AngleLat -1 maps to index 1 and every other value to 0; applyChanges maps index 1
            ' back to -1 and index 0 to 0.
            ComboAngleLat.SelectedIndex = If(.AngleLat = -1, 1, 0)
            ComboDirArc.SelectedIndex = .ArcDirection
            tsLblActiveConfig.Text = GetConfigurationName(.IDConfiguration)
        End With
        ' Rebuilding the tree also hides the cover and border tabs until a node is selected again.
        populatePanelTree()
        m_bOnInit = False
    End Sub

    'price, unit, discard, size penalties and grain of a panel or of the material chosen
    Private Sub showMaterialData(ByVal cPanel As Pannello)
        ' The object passed in is either m_cPanel or the temporary panel built for a newly chosen
        ' material type. Nothing here writes to the panel.
        With cPanel
            txtPricePanel.Text = .UnitPrice
            ComboUnitPanel.SelectedIndex = .UnitOfMeasure
            txtDiscardPanel.Text = .Discard
            ComboMaggH.SelectedIndex = .OverdimOptionH
            ComboMaggL.SelectedIndex = .OverdimOptionL
            ComboMaggS.SelectedIndex = .OverdimOptionS
            txtMaggH.Text = .OverdimValueH
            txtMaggL.Text = .OverdimValueL
            txtMaggS.Text = .OverdimValueS
            ' GrainDirection 0, 1 and 2 check one option button each. Any other value leaves all
            ' three unchecked.
            OptGrainDirNone.Checked = (.GrainDirection = 0)
            OptGrainDirH.Checked = (.GrainDirection = 1)
            OptGrainDirL.Checked = (.GrainDirection = 2)
        End With
    End Sub

    'the standard item stands for no category
    Private Sub selectCategory(ByVal cCombo As ComboBox, ByVal strCategory As String)
        ' An empty category is looked up as the standard item, and a category not in the list
        ' falls back to index 0.
        cCombo.SelectedIndex = Math.Max(0, cCombo.FindStringExact(If(strCategory = "", My.Resources.SN_STANDARD, strCategory)))
    End Sub

    Private Function categoryOf(ByVal cCombo As ComboBox) As String
        ' This is the inverse of selectCategory: the standard item's text becomes "", the name the
        ' data folder uses.
        Return If(cCombo.Text = My.Resources.SN_STANDARD, "", cCombo.Text)
    End Function

    Private Sub ComboMatCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMatCategory.SelectedIndexChanged
        If m_bOnInit Then Exit Sub
        populateComboMaterials(categoryOf(ComboMatCategory), ComboMaterial)
        If ComboMaterial.Items.Count > 0 Then ComboMaterial.SelectedIndex = 0
    End Sub

    Private Sub ComboMaterial_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMaterial.ValueChanged
        If m_bOnInit Then Exit Sub
        ' The three sizes are kept because populateComboDimensions refills their lists. They are
        ' restored afterwards, so a change of material does not change the panel's sizes.
        Dim arrSizes() As String = {ComboH.Text, ComboL.Text, ComboS.Text}
        populateComboTypes(categoryOf(ComboMatCategory), ComboMaterial.Text, ComboMatTypes)
        populateComboDimensions(categoryOf(ComboMatCategory), ComboMaterial.Text, ComboH, ComboL, ComboS)
        ComboH.Text = arrSizes(0)
        ComboL.Text = arrSizes(1)
        ComboS.Text = arrSizes(2)
        ' Picking the first type raises ComboMatTypes_ValueChanged, which shows that material's
        ' data.
        If ComboMatTypes.Items.Count > 0 Then ComboMatTypes.SelectedIndex = 0
    End Sub

    'the data of the material chosen are shown; the panel changes on OK
    Private Sub ComboMatTypes_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMatTypes.ValueChanged
        If m_bOnInit Then Exit Sub
        ' The thickness is set before the lookup so GetMaterialInformations can use it. Only a
        ' temporary panel is filled, and m_cPanel changes only in applyChanges. Note that the type
        ' is passed before the material.
        Dim cPanel As New Pannello
        cPanel.S = Val(ComboS.Text)
        cPanel.GetMaterialInformations(categoryOf(ComboMatCategory), ComboMatTypes.Text, ComboMaterial.Text)
        showMaterialData(cPanel)
    End Sub

    Private Sub ToggleCurved_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToggleCurved.CheckedChanged
        For Each c As Control In {ComboVar, ComboCurvedMode, ComboDirArc, ComboAngleLat}
            c.Enabled = ToggleCurved.Checked
        Next
    End Sub

    Private Sub ComboCurvedMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboCurvedMode.SelectedIndexChanged
        If m_bOnInit Then Exit Sub
        ' Mode 1 shows the panel's stored radius and mode 0 its cord height, rounded to 3
        ' decimals; for example, 1234.56789 is shown as 1234.568. Text typed into ComboVar is not
        ' converted between the two.
        ComboVar.Text = Math.Round(If(ComboCurvedMode.SelectedIndex = 1, m_cPanel.Radius, m_cPanel.CordHeight), 3)
    End Sub

    Private Sub txtMagg_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMaggH.Validating, txtMaggL.Validating, txtMaggS.Validating
        Try
            ' The old error is cleared first, and EvaluateExpression throws on text it cannot
            ' parse, which sets the error icon. e.Cancel is never set, so focus still moves on.
            Me.ErrorProvider.SetError(sender, "")
            EvaluateExpression(sender.Text, m_cPanel.H, m_cPanel.L, m_cPanel.S)
        Catch ex As Exception
            Me.ErrorProvider.SetError(sender, "Syntax Error")
        End Try
    End Sub

    'writes the dialog's values into the panel; False when a value is wrong
    Private Function applyChanges() As Boolean
        ' H, L and S are checked before anything is stored, so a value such as "0" or "abc" leaves
        ' the panel, its covers and its borders unchanged. The offending combo gets the focus.
        For Each c As ComboBox In {ComboH, ComboL, ComboS}
            If Not IsNumeric(c.Text) OrElse CDbl(c.Text) <= 0 Then
                MessageBox.Show(My.Resources.SN_WRONGVALUE, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                c.Focus()
                Return False
            End If
        Next
        ' The cover or border currently shown is written back first, since its controls are not
        ' read anywhere else on OK.
        storeCover()
        storeBorder()
        With m_cPanel
            ' The material data are re-read only when the category, material or type changed. The
            ' lines that follow then overwrite unit, discard and oversize with what the dialog
            ' shows, so the dialog's values win.
            If categoryOf(ComboMatCategory) <> .MaterialCategory Or ComboMaterial.Text <> .Materiale Or ComboMatTypes.Text <> .MaterialType Then
                .GetMaterialInformations(categoryOf(ComboMatCategory), ComboMatTypes.Text, ComboMaterial.Text)
            End If
            .UnitOfMeasure = ComboUnitPanel.SelectedIndex
            .Discard = Val(txtDiscardPanel.Text)
            .OverdimOptionH = ComboMaggH.SelectedIndex
            .OverdimOptionL = ComboMaggL.SelectedIndex
            .OverdimOptionS = ComboMaggS.SelectedIndex
            .OverdimValueH = txtMaggH.Text
            .OverdimValueL = txtMaggL.Text
            .OverdimValueS = txtMaggS.Text
            .Category = ComboCategory.Text
            .Departments = CheckListDepartment.CheckedItems.Cast(Of String).ToArray()
            ' With no grid rows, the bound -1 gives an empty array, so no custom value is added.
            Dim tCustoms(GridCustom.Rows.Count - 1) As tCustomData
            For i As Integer = 0 To GridCustom.Rows.Count - 1
                ' Concatenating "" turns a Nothing cell value into an empty string.
                tCustoms(i).strTitle = GridCustom.Rows(i).Cells(0).Value & ""
                tCustoms(i).strValue = GridCustom.Rows(i).Cells(1).Value & ""
            Next
            'the part's other properties stay: setBOMInformations writes them all anew
            .CustomData = If(.CustomData, {}).Where(Function(c) Not tCustoms.Any(Function(t) t.strTitle = c.strTitle)).Concat(tCustoms).ToArray()
            .CodeAuto = ToggleAutoCode.Checked
            .DescrAuto = ToggleAutoDescr.Checked
            ' A typed part number or description is kept only when it is not generated
            ' automatically.
            If Not .CodeAuto Then .PartNumber = txtPartNumber.Text
            If Not .DescrAuto Then .Description = txtDescription.Text
            .ByUserSection = (ComboPanelType.SelectedIndex = 1)
            ' Each size is assigned only when it differs, so an unchanged size does not go through
            ' its property setter.
            If CDbl(ComboH.Text) <> .H Then .H = CDbl(ComboH.Text)
            If CDbl(ComboL.Text) <> .L Then .L = CDbl(ComboL.Text)
            If CDbl(ComboS.Text) <> .S Then .S = CDbl(ComboS.Text)
            'after the thickness, which prices the panel from its table
            .UnitPrice = Val(txtPricePanel.Text)
            .FixedH = TogglePanelH.Checked
            .FixedL = TogglePanelL.Checked
            .FixedS = TogglePanelS.Checked
            ' The H option gives 1, the L option gives 2, and neither gives 0, the same coding
            ' showMaterialData reads.
            Dim iGrain As Integer = If(OptGrainDirH.Checked, 1, If(OptGrainDirL.Checked, 2, 0))
            If iGrain <> .GrainDirection Then .GrainDirection = iGrain
            'chamfers
            If ComboEdgeTop.SelectedIndex <> .TopChamfer Then .SetUpperEdgeChamfer(ComboEdgeTop.SelectedIndex)
            If ComboEdgeBottom.SelectedIndex <> .BottomChamfer Then .SetBottomEdgeChamfer(ComboEdgeBottom.SelectedIndex)
            Dim iLeft, iRight As Integer
            ' The current lateral chamfers are read so both sides can be compared. If either side
            ' differs, both are set together.
            .GetLateralEdgeChamfer(iLeft, iRight)
            If ComboEdgeLeft.SelectedIndex <> iLeft Or ComboEdgeRight.SelectedIndex <> iRight Then .SetLateralEdgeChamfer(ComboEdgeLeft.SelectedIndex, ComboEdgeRight.SelectedIndex)
            'curved panel: the arc before the profile is made
            If ToggleCurved.Checked Then
                ' The mode decides whether the value is a radius or a cord height. Val makes
                ' non-numeric text 0.
                If ComboCurvedMode.SelectedIndex = 1 Then .Radius = Val(ComboVar.Text) Else .CordHeight = Val(ComboVar.Text)
            End If
            .IsCurvedPanel = ToggleCurved.Checked
            If .IsCurvedPanel Then
                .AngleLat = If(ComboAngleLat.SelectedIndex = 1, -1, 0)
                .ArcDirection = ComboDirArc.SelectedIndex
            End If
            If toggleApplyTexture.Checked <> .ApplyTexture Then .ApplyTexture = toggleApplyTexture.Checked
            ' The BOM information and panel update run once, after every property above has been
            ' set.
            .setBOMInformations()
            .UpdatePanelInformations()
        End With
        ' The sizes are stored as typed, under the Panel section.
        SaveSetting("JalsarioEng-Panel", "Panel", "H", ComboH.Text)
        SaveSetting("JalsarioEng-Panel", "Panel", "L", ComboL.Text)
        SaveSetting("JalsarioEng-Panel", "Panel", "S", ComboS.Text)
        ' Reloading the dialog from the panel shows the values as the panel now holds them. It
        ' also rebuilds the tree, so no cover or border stays selected.
        showPanel()
        Return True
    End Function

    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ' A False result is ignored because applyChanges has already shown its message and the
        ' dialog stays open anyway.
        applyChanges()
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' btnOk's DialogResult was set to None in dlgPanel_Load, so the form closes only through
        ' this branch.
        If applyChanges() Then
            Me.DialogResult = DialogResult.OK
            Close()
        Else
            Me.DialogResult = DialogResult.None
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' The position is saved however the form is closed. TerminateClass then receives the edit flag
    ''' set through OnEdit.
    ''' </summary>
    Private Sub dlgPanel_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        SaveSetting("JalsarioEng-Panel", "Dialog", "Top", Me.Top)
        SaveSetting("JalsarioEng-Panel", "Dialog", "Left", Me.Left)
        m_cPanel.TerminateClass(m_bOnEdit)
    End Sub

#Region "Covers and borders"

    'panel node with the two covers (keys C0, C1) and the borders (B0...)
    Private Sub populatePanelTree()
        ' Node 0 is the panel root and must already exist in the tree; only its children are
        ' rebuilt.
        Dim cRoot As UltraTreeNode = TreePanel.Nodes(0)
        cRoot.Nodes.Clear()
        For i As Integer = 0 To 1
            ' The panel's default property returns a cover by index 0 or 1. A missing cover gets
            ' no node, so its key never appears.
            If m_cPanel(i) IsNot Nothing Then cRoot.Nodes.Add("C" & i, My.Resources.SN_COVERS & " " & (i + 1))
        Next
        ' The loop runs to BordersCount - 2, giving BordersCount - 1 border nodes; for example,
        ' BordersCount 5 gives B0 to B3. storeBorder uses the same bound.
        For i As Integer = 0 To m_cPanel.BordersCount - 2
            cRoot.Nodes.Add("B" & i, My.Resources.SN_BORDERS & " " & (i + 1))
        Next
        cRoot.Expanded = True
        ' The cover and border pages stay hidden until TreePanel_AfterSelect shows the one
        ' matching the selected node.
        TabCover.Visible = False
        PanelCover.Visible = False
        TabBorder.Visible = False
        PanelBorder.Visible = False
    End Sub

    Private Function selectedIndex(ByVal strPrefix As String) As Integer
        ' -1 means no node is selected, or the selected node belongs to the other kind, or it is
        ' the root.
        If TreePanel.SelectedNodes.Count = 0 Then Return -1
        Dim strKey As String = TreePanel.SelectedNodes(0).Key & ""
        If Not strKey.StartsWith(strPrefix) Then Return -1
        ' The digits after the one-letter prefix are the index: "C1" gives 1 and "B12" gives 12.
        Return Val(strKey.Substring(1))
    End Function

    Private Sub TreePanel_BeforeSelect(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.BeforeSelectEventArgs) Handles TreePanel.BeforeSelect
        ' BeforeSelect runs while the old node is still selected, so selectedIndex still points at
        ' the cover or border whose controls are shown. Its values are saved before the controls
        ' are refilled for the new node.
        storeCover()
        storeBorder()
    End Sub

    Private Sub TreePanel_AfterSelect(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.SelectEventArgs) Handles TreePanel.AfterSelect
        Dim iCover As Integer = selectedIndex("C")
        Dim iBorder As Integer = selectedIndex("B")
        TabCover.Visible = iCover >= 0
        PanelCover.Visible = iCover >= 0
        TabBorder.Visible = iBorder >= 0
        PanelBorder.Visible = iBorder >= 0
        ' Both flags mute the material and reference handlers while the controls are filled.
        ' Without them, filling the combos would repopulate lists and rewrite RefCover or
        ' RefBorder.
        m_bDontUpdateCover = True
        m_bDontUpdateBorder = True
        If iCover >= 0 Then
            With m_cPanel(iCover)
                OptCoverOn.Checked = .IsActive
                OptCoverOff.Checked = Not .IsActive
                selectCategory(ComboCatMatCover, .MaterialCategory)
                ' The list is filled explicitly because ComboCatMatCover_SelectedIndexChanged is
                ' muted by the flag.
                populateComboMaterialsCover(.MaterialCategory, ComboMaterialCover)
                ' A material that is not in the list is shown in txtMaterialCover, and storeCover
                ' later reads it from there.
                syncCombo(ComboMaterialCover, .Materiale, txtMaterialCover)
                populateComboTypesCover(.MaterialCategory, .Materiale, ComboMatTypesCover)
                syncCombo(ComboMatTypesCover, .MaterialType, txtMatTypesCover)
                populateComboCoverS(.MaterialCategory, .Materiale, ComboSCover)
                ComboSCover.Text = .Thickness
                ComboGrainCover.SelectedIndex = .GrainDirection
                ToggleIsCoverInAddiction.Checked = .IsInAddiction
                ComboMaggHCover.SelectedIndex = .OverdimOptionH
                ComboMaggLCover.SelectedIndex = .OverdimOptionL
                ComboMaggSCover.SelectedIndex = .OverdimOptionS
                txtMaggHCover.Text = .OverdimValueH
                txtMaggLCover.Text = .OverdimValueL
                txtMaggSCover.Text = .OverdimValueS
                ComboUnitCover.SelectedIndex = .UnitOfMeasure
                txtPriceCover.Text = .UnitPrice
                txtDiscardCover.Text = .Discard
                ComboCoverPos.Text = .PositionNote
                ' RefCover is 1-based: 0 means no reference, and cover i is stored as i + 1.
                ToggleCoverRef.Checked = (m_cPanel.RefCover = iCover + 1)
                checkItems(CheckListTreatmentCover, .Treatments)
            End With
            m_cPanel.HilightSelectedCover(iCover)
        End If
        If iBorder >= 0 Then
            With m_cPanel.Borders(iBorder)
                OptBorderOn.Checked = .IsActive
                OptBorderOff.Checked = Not .IsActive
                selectCategory(ComboCatMatBorder, .MaterialCategory)
                populateComboMaterialsBorder(.MaterialCategory, ComboMaterialBorder)
                syncCombo(ComboMaterialBorder, .Materiale, txtMaterialBorder)
                populateComboTypesBorder(.MaterialCategory, .Materiale, ComboMatTypesBorder)
                syncCombo(ComboMatTypesBorder, .MaterialType, txtMatTypesBorder)
                populateComboBorderS(.MaterialCategory, .Materiale, ComboSBorder)
                ComboSBorder.Text = .Thickness
                ToggleIsBorderInAddiction.Checked = .IsInAddiction
                ComboOrder.Text = .Order
                ComboMaggHBorder.SelectedIndex = .OverdimOptionH
                ComboMaggLBorder.SelectedIndex = .OverdimOptionL
                ComboMaggSBorder.SelectedIndex = .OverdimOptionS
                txtMaggHBorder.Text = .OverdimValueH
                txtMaggLBorder.Text = .OverdimValueL
                txtMaggSBorder.Text = .OverdimValueS
                ComboUnitBorder.SelectedIndex = .UnitOfMeasure
                txtPriceBorder.Text = .UnitPrice
                txtDiscardBorder.Text = .Discard
                ComboStartMode.SelectedIndex = .StartPlaceMode
                ComboEndMode.SelectedIndex = .EndPlaceMode
                ComboBorderPos.Text = .PositionNote
                ' RefBorder is 1-based in the same way: border i is stored as i + 1, and 0 means
                ' none.
                ToggleBorderRef.Checked = (m_cPanel.RefBorder = iBorder + 1)
                checkItems(CheckListTreatmentBorder, .Treatments)
            End With
            m_cPanel.HilightSelectedBorder(iBorder)
        End If
        ' The flags are cleared only after both pages are filled, so a user change made afterwards
        ' goes through the handlers again.
        m_bDontUpdateCover = False
        m_bDontUpdateBorder = False
    End Sub

    Private Sub checkItems(ByVal cList As CheckedListBox, ByVal arrItems() As String)
        For i As Integer = 0 To cList.Items.Count - 1
            ' An item is checked when the array contains it. A Nothing array unchecks every item.
            cList.SetItemChecked(i, arrItems IsNot Nothing AndAlso arrItems.Contains(cList.Items(i)))
        Next
    End Sub

    Private Sub btnTurnCoverTexture_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTurnCoverTexture.Click
        ' Only a selected cover node turns a texture; with a border or nothing selected, the click
        ' does nothing.
        If selectedIndex("C") >= 0 Then m_cPanel(selectedIndex("C")).RotateTexture()
    End Sub

    'value in the list, or shown in its text box when not there
    Private Sub syncCombo(ByVal cCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor, ByVal strValue As String, ByVal cText As TextBox)
        ' For example, the value "Oak" missing from the list gives index -1. That shows the text
        ' box holding "Oak", and storeCover later reads the value from it.
        cText.Text = strValue
        cCombo.SelectedIndex = cCombo.FindStringExact(strValue)
        cText.Visible = cCombo.SelectedIndex < 0
    End Sub

    'the shown cover's controls into its cover
    Private Sub storeCover()
        Dim iCover As Integer = selectedIndex("C")
        ' The m_bOnInit check keeps controls that are only half filled during showPanel from being
        ' written into a cover.
        If iCover < 0 Or m_bOnInit Then Exit Sub
        With m_cPanel(iCover)
            .IsActive = OptCoverOn.Checked
            .MaterialCategory = categoryOf(ComboCatMatCover)
            ' When nothing is selected in the list, the free-text box supplies the value, so a
            ' material that is not in the data folder survives a store.
            .Materiale = If(ComboMaterialCover.SelectedIndex < 0, txtMaterialCover.Text, ComboMaterialCover.Text)
            .MaterialType = If(ComboMatTypesCover.SelectedIndex < 0, txtMatTypesCover.Text, ComboMatTypesCover.Text)
            .Thickness = Val(ComboSCover.Text)
            ' The grain is assigned only when it differs from the cover's current value.
            If ComboGrainCover.SelectedIndex <> .GrainDirection Then .GrainDirection = ComboGrainCover.SelectedIndex
            .IsInAddiction = ToggleIsCoverInAddiction.Checked
            .OverdimOptionH = ComboMaggHCover.SelectedIndex
            .OverdimOptionL = ComboMaggLCover.SelectedIndex
            .OverdimOptionS = ComboMaggSCover.SelectedIndex
            .OverdimValueH = txtMaggHCover.Text
            .OverdimValueL = txtMaggLCover.Text
            .OverdimValueS = txtMaggSCover.Text
            .UnitOfMeasure = ComboUnitCover.SelectedIndex
            .UnitPrice = Val(txtPriceCover.Text)
            .Discard = Val(txtDiscardCover.Text)
            .PositionNote = ComboCoverPos.Text
            .Treatments = CheckListTreatmentCover.CheckedItems.Cast(Of String).ToArray()
            ' With "apply to all" checked, CopyInfo is called with the other cover, index 1 -
            ' iCover, so cover 0 pairs with cover 1.
            If ToggleApplyToAllCovers.Checked Then .CopyInfo(m_cPanel(1 - iCover))
        End With
    End Sub

    'the shown border's controls into its border
    Private Sub storeBorder()
        Dim iBorder As Integer = selectedIndex("B")
        If iBorder < 0 Or m_bOnInit Then Exit Sub
        With m_cPanel.Borders(iBorder)
            .IsActive = OptBorderOn.Checked
            .MaterialCategory = categoryOf(ComboCatMatBorder)
            .Materiale = If(ComboMaterialBorder.SelectedIndex < 0, txtMaterialBorder.Text, ComboMaterialBorder.Text)
            .MaterialType = If(ComboMatTypesBorder.SelectedIndex < 0, txtMatTypesBorder.Text, ComboMatTypesBorder.Text)
            .Thickness = Val(ComboSBorder.Text)
            .IsInAddiction = ToggleIsBorderInAddiction.Checked
            .Order = Val(ComboOrder.Text)
            .OverdimOptionH = ComboMaggHBorder.SelectedIndex
            .OverdimOptionL = ComboMaggLBorder.SelectedIndex
            .OverdimOptionS = ComboMaggSBorder.SelectedIndex
            .OverdimValueH = txtMaggHBorder.Text
            .OverdimValueL = txtMaggLBorder.Text
            .OverdimValueS = txtMaggSBorder.Text
            .UnitOfMeasure = ComboUnitBorder.SelectedIndex
            .UnitPrice = Val(txtPriceBorder.Text)
            .Discard = Val(txtDiscardBorder.Text)
            .StartPlaceMode = ComboStartMode.SelectedIndex
            .EndPlaceMode = ComboEndMode.SelectedIndex
            .PositionNote = ComboBorderPos.Text
            .Treatments = CheckListTreatmentBorder.CheckedItems.Cast(Of String).ToArray()
        End With
        ' Uses the same bound as populatePanelTree and calls CopyInfo on the shown border once for
        ' every other border node.
        If ToggleApplyToAllBorders.Checked Then
            For i As Integer = 0 To m_cPanel.BordersCount - 2
                If i <> iBorder Then m_cPanel.Borders(iBorder).CopyInfo(m_cPanel.Borders(i))
            Next
        End If
    End Sub

    Private Sub ComboCatMatCover_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboCatMatCover.SelectedIndexChanged
        ' This handler is muted while TreePanel_AfterSelect fills the cover page, which fills the
        ' material list itself.
        If Not m_bDontUpdateCover Then populateComboMaterialsCover(categoryOf(ComboCatMatCover), ComboMaterialCover)
    End Sub

    Private Sub ComboMaterialCover_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMaterialCover.ValueChanged
        ' Without this guard, filling the cover page would refill the types and thicknesses before
        ' syncCombo has matched the stored values.
        If m_bDontUpdateCover Then Exit Sub
        populateComboTypesCover(categoryOf(ComboCatMatCover), ComboMaterialCover.Text, ComboMatTypesCover)
        populateComboCoverS(categoryOf(ComboCatMatCover), ComboMaterialCover.Text, ComboSCover)
    End Sub

    Private Sub ComboCatMatBorder_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboCatMatBorder.SelectedIndexChanged
        If Not m_bDontUpdateBorder Then populateComboMaterialsBorder(categoryOf(ComboCatMatBorder), ComboMaterialBorder)
    End Sub

    Private Sub ComboMaterialBorder_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMaterialBorder.ValueChanged
        If m_bDontUpdateBorder Then Exit Sub
        populateComboTypesBorder(categoryOf(ComboCatMatBorder), ComboMaterialBorder.Text, ComboMatTypesBorder)
        populateComboBorderS(categoryOf(ComboCatMatBorder), ComboMaterialBorder.Text, ComboSBorder)
    End Sub

    'border end previews
    Private Sub ComboPlaceMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboStartMode.SelectedIndexChanged, ComboEndMode.SelectedIndexChanged
        ' The image name is built from the mode index; for example, end mode 2 loads the resource
        ' "bordo_sup_02". A selection of -1 keeps the previous image.
        If ComboEndMode.SelectedIndex >= 0 Then PicPreviewBorderUp.Image = My.Resources.ResourceManager.GetObject("bordo_sup_0" & ComboEndMode.SelectedIndex)
        If ComboStartMode.SelectedIndex >= 0 Then PicPreviewBorderDown.Image = My.Resources.ResourceManager.GetObject("bordo_inf_0" & ComboStartMode.SelectedIndex)
    End Sub

    'a value chosen from a list hides its free text
    Private Sub ComboCoverBorder_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMaterialCover.ValueChanged, ComboMatTypesCover.ValueChanged, ComboMaterialBorder.ValueChanged, ComboMatTypesBorder.ValueChanged
        ' All four text boxes are updated whichever combo raised the event. ComboMaterialCover and
        ' ComboMaterialBorder also trigger their refill handlers on the same event.
        txtMaterialCover.Visible = ComboMaterialCover.SelectedIndex < 0
        txtMatTypesCover.Visible = ComboMatTypesCover.SelectedIndex < 0
        txtMaterialBorder.Visible = ComboMaterialBorder.SelectedIndex < 0
        txtMatTypesBorder.Visible = ComboMatTypesBorder.SelectedIndex < 0
    End Sub

    'the checked treatments go to the cover or border selected in the tree
    Private Sub btnApplyTreatment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApplyTreatment.Click
        ' Only the kind of node that is selected takes the treatments. The other checked list is
        ' ignored.
        If selectedIndex("C") >= 0 Then m_cPanel(selectedIndex("C")).Treatments = CheckListTreatmentCover.CheckedItems.Cast(Of String).ToArray()
        If selectedIndex("B") >= 0 Then m_cPanel.Borders(selectedIndex("B")).Treatments = CheckListTreatmentBorder.CheckedItems.Cast(Of String).ToArray()
    End Sub

    Private Sub ToggleCoverRef_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToggleCoverRef.CheckedChanged
        ' Checking stores the shown cover as the reference (index + 1), and unchecking clears the
        ' reference to 0. The guard keeps TreePanel_AfterSelect from doing either while it sets
        ' the box.
        If Not m_bDontUpdateCover Then m_cPanel.RefCover = If(ToggleCoverRef.Checked, selectedIndex("C") + 1, 0)
    End Sub

    Private Sub ToggleBorderRef_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToggleBorderRef.CheckedChanged
        If Not m_bDontUpdateBorder Then m_cPanel.RefBorder = If(ToggleBorderRef.Checked, selectedIndex("B") + 1, 0)
    End Sub

#End Region

#Region "Configurations"

    Private Sub populateConfigTree()
        ' The configuration nodes are rebuilt under root node 0, which has to exist.
        TreeConfig.Nodes(0).Nodes.Clear()
        populateTreeConfigNodes(TreeConfig.Nodes(0))
        TreeConfig.Nodes(0).Expanded = True
    End Sub

    'id of the configuration selected in the tree, 0 when none
    Private Function selectedConfig() As Long
        ' Configuration nodes have keys "ID" followed by the id; for example, "ID42" gives 42. Any
        ' other node gives 0, which the buttons below treat as no configuration.
        If TreeConfig.SelectedNodes.Count = 0 Then Return 0
        Dim strKey As String = TreeConfig.SelectedNodes(0).Key & ""
        If Not strKey.StartsWith("ID") Then Return 0
        Return Val(strKey.Substring(2))
    End Function

    'the dialog's values are applied and saved as a new configuration named as the panel
    Private Sub tsBtnNewConfig_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnNewConfig.Click
        ' The dialog's values are applied first so the saved configuration holds them. A wrong
        ' size stops here and saves nothing.
        If Not applyChanges() Then Exit Sub
        m_cPanel.IDConfiguration = SaveConfiguration(txtDescription.Text, m_cPanel)
        populateConfigTree()
        showPanel()
    End Sub

    Private Sub tsBtnSaveConfig_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnSaveConfig.Click
        ' OrElse calls applyChanges only when a configuration is selected, so nothing is written
        ' to the panel otherwise.
        If selectedConfig() = 0 OrElse Not applyChanges() Then Exit Sub
        UpdateConfiguration(selectedConfig(), m_cPanel)
    End Sub

    Private Sub tsBtnDeleteConfig_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnDeleteConfig.Click
        If selectedConfig() = 0 Then Exit Sub
        ' Deleting needs confirmation; after it, the tree is rebuilt without the deleted node.
        If MessageBox.Show(My.Resources.SN_CONFIRMDELETECONFIG, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            DeleteConfiguration(selectedConfig())
            populateConfigTree()
        End If
    End Sub

    Private Sub tsBtnApplyConfig_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnApplyConfig.Click
        If selectedConfig() = 0 Then Exit Sub
        ' The configuration is applied to m_cPanel directly, and showPanel reloads the dialog from
        ' the result.
        m_cPanel.ApplyConfiguration(selectedConfig())
        showPanel()
    End Sub

    Private Sub tsBtnShowConfiguration_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnShowConfiguration.Click
        ' Unlike the other configuration buttons, this one also runs when no configuration is
        ' selected, passing id 0.
        m_cPanel.DisplayConfiguration(selectedConfig())
    End Sub

    Private Sub tsBtnApplySettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnApplySettings.Click
        Call New dlgApplyConfigSetting().ShowDialog(Me)
    End Sub

    'a configuration renamed in the tree
    Private Sub TreeConfig_AfterLabelEdit(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.NodeEventArgs) Handles TreeConfig.AfterLabelEdit
        ' The id comes from the node's key and the new name from its edited text; nodes without an
        ' "ID" key are not renamed.
        If e.TreeNode.Key.StartsWith("ID") Then RenameConfiguration(e.TreeNode.Text, Val(e.TreeNode.Key.Substring(2)))
    End Sub

#End Region

    ' As in dlgGeneric: the grain turns between the panel's two directions.
    Private Sub btnTurnTexture_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTurnTexture.Click
        ' When neither H nor L is checked, the grain stays at none.
        If OptGrainDirH.Checked Then
            OptGrainDirL.Checked = True
        ElseIf OptGrainDirL.Checked Then
            OptGrainDirH.Checked = True
        End If
    End Sub

    Private Sub btnInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInfo.Click
        ' The message shows the panel's stored part number, description and total price, not
        ' unapplied values in the dialog.
        MessageBox.Show(m_cPanel.PartNumber & vbCrLf & m_cPanel.Description & vbCrLf & My.Resources.SN_PRICE & ": " & m_cPanel.GetTotalPrice(), Me.Text)
    End Sub

End Class
