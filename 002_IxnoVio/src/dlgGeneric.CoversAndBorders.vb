' Edits the covers and borders of the panel held in m_cPanel from a tree-driven dialog, where the
' selected tree node's key, minus its first character, gives the cover or border index.
' updateCoverInfo and updateBorderInfo copy one element's stored values into the controls. While
' they run they raise m_bDontUpdateCover or m_bDontUpdateBorder, so the reference toggle handlers
' ignore the changes this causes. Validating handlers write text back into the selected border,
' and optionally into the other borders too. The reference toggles keep a single marker image in
' the tree and a one-based index in RefCover or RefBorder. Option Strict Off lets the Double from
' Val, Object indexes and numeric properties flow into Integer and text fields without casts.
Option Strict Off

Imports Infragistics.Win.UltraWinTree
Imports GARDENIASafeLib.Utils
Imports GARDENIASafeLib

Partial Public Class dlgGeneric
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Material and material-type combos for covers and borders; WithEvents allows Handles clauses
    ''' on them, and updateCoverInfo and updateBorderInfo fill and select them through
    ''' populateComboMaterials* and syncCombo.
    ''' </summary>
    Private WithEvents ComboMaterialCover As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Private WithEvents ComboMatTypesCover As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Private WithEvents ComboMaterialBorder As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Private WithEvents ComboMatTypesBorder As Infragistics.Win.UltraWinEditors.UltraComboEditor

    ''' <summary>
    ''' Checks the L overdimension text for the selected border and stores it; the raw text, not the
    ''' evaluated number, is what gets stored on the border.
    ''' </summary>
    Private Sub txtMaggLBorder_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMaggLBorder.Validating


        If TreePanel.SelectedNodes.Count > 0 Then
            Dim node As UltraTreeNode
            node = TreePanel.SelectedNodes(0)
            Dim nBorder As Integer
            ' Val reads the leading digits after the first key character, so a key like "B3" gives
            ' 3 and a key with no digits gives 0.
            nBorder = Val(node.Key.Substring(1))


            Try
                Me.ErrorProvider.SetError(Me.txtMaggLBorder, "")
                'verifico se il testo inserito è un numero o una formula
                Dim dValue As Double
                ' EvaluateExpression throws on text it cannot read, jumping to the Catch before
                ' anything is stored, so an invalid entry leaves the border unchanged; the result
                ' serves only as a check and is not used further. Panel H, L and the border
                ' thickness are passed to it with the text.
                dValue = EvaluateExpression(Me.txtMaggLBorder.Text, m_cPanel.H, m_cPanel.L, m_cPanel.Borders(nBorder).Thickness)
                Me.LblStatus.Text = ""

                m_cPanel.Borders(nBorder).OverdimValueL = Me.txtMaggLBorder.Text
                If ToggleApplyToAllBorders.Checked Then
                    ' With the toggle on, the same text goes to indexes 0 through Length-2, so the
                    ' last array element is not touched; with five elements, indexes 0 to 3 are
                    ' set.
                    For nB As Integer = 0 To m_cPanel.Borders.Length - 2

                        If nB <> nBorder Then m_cPanel.Borders(nB).OverdimValueL = Me.txtMaggLBorder.Text
                    Next

                End If
            Catch ex As Exception

                ' The event is not cancelled, so focus can still leave the box; the error icon is
                ' the only feedback and LblStatus keeps its previous text.
                Me.ErrorProvider.SetError(Me.txtMaggLBorder, "Syntax Error")


            End Try
        End If

    End Sub

    ''' <summary>
    ''' Same flow as the L handler, for the S overdimension: checked by EvaluateExpression, then
    ''' stored as text on the selected border and, with the toggle on, on indexes 0 to Length-2.
    ''' </summary>
    Private Sub txtMaggSBorder_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMaggSBorder.Validating

        If TreePanel.SelectedNodes.Count > 0 Then
            Dim node As UltraTreeNode
            node = TreePanel.SelectedNodes(0)
            Dim nBorder As Integer
            nBorder = Val(node.Key.Substring(1))


            Try
                Me.ErrorProvider.SetError(Me.txtMaggSBorder, "")
                'verifico se il testo inserito è un numero o una formula
                Dim dValue As Double
                dValue = EvaluateExpression(Me.txtMaggSBorder.Text, m_cPanel.H, m_cPanel.L, m_cPanel.Borders(nBorder).Thickness)
                Me.LblStatus.Text = ""

                m_cPanel.Borders(nBorder).OverdimValueS = Me.txtMaggSBorder.Text
                If ToggleApplyToAllBorders.Checked Then
                    For nB As Integer = 0 To m_cPanel.Borders.Length - 2

                        If nB <> nBorder Then m_cPanel.Borders(nB).OverdimValueS = Me.txtMaggSBorder.Text
                    Next

                End If
            Catch ex As Exception

                Me.ErrorProvider.SetError(Me.txtMaggSBorder, "Syntax Error")


            End Try
        End If
    End Sub

 
    Private Sub ComboBorderPos_validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ComboBorderPos.Validating
        ' Unlike the overdimension handlers, this one returns early when no panel is loaded.
        If m_cPanel Is Nothing Then Exit Sub
        If TreePanel.SelectedNodes.Count > 0 Then
            Dim node As UltraTreeNode
            node = TreePanel.SelectedNodes(0)
            Dim nBorder As Integer
            nBorder = Val(node.Key.Substring(1))

            ' Stored as free text, so any typed value is accepted, not only list entries.
            m_cPanel.Borders(nBorder).PositionNote = Me.ComboBorderPos.Text


        End If

    End Sub

    ''' <summary>
    ''' Loads cover iCover into the cover controls. Fields are refreshed only for an active cover;
    ''' for an inactive one, just OptCoverOn and the reference toggle change, and the other controls
    ''' keep what they showed before.
    ''' </summary>
    Private Sub updateCoverInfo(ByVal iCover As Integer)


        ' Raised for the whole method so ToggleCoverRef_CheckedChanged returns early while the
        ' toggle is set below; it is cleared at the end so later user clicks are handled again.
        Me.m_bDontUpdateCover = True
        Me.OptCoverOn.Checked = m_cPanel.Cover(iCover).IsActive
        If Me.OptCoverOn.Checked Then

            If Me.m_cPanel(iCover).MaterialCategory <> "" Then
                Dim i As Object
                ' FindStringExact gives -1 when the stored category is not in the list, and the
                ' first category is chosen instead.
                i = ComboMatCoverCategory.FindStringExact(Me.m_cPanel(iCover).MaterialCategory)
                If i >= 0 Then
                    ComboMatCoverCategory.SelectedIndex = i
                Else
                    ComboMatCoverCategory.SelectedIndex = 0
                End If
            Else

                ' An empty category selects the standard entry taken from resources.
                Me.ComboMatCoverCategory.SelectedItem = My.Resources.SN_STANDARD
            End If

            ' The list is filled from the stored category, even when that is empty or a different
            ' entry was selected above, and this happens before syncCombo so the material can be
            ' matched against the new items.
            populateComboMaterialsCover(Me.m_cPanel(iCover).MaterialCategory, Me.ComboMaterialCover)
            Me.ComboMaggHCover.SelectedIndex = Me.m_cPanel(iCover).OverdimOptionH
            Me.ComboMaggLCover.SelectedIndex = Me.m_cPanel(iCover).OverdimOptionL
            Me.ComboMaggSCover.SelectedIndex = Me.m_cPanel(iCover).OverdimOptionS

            Me.txtMaggHCover.Text = Me.m_cPanel(iCover).OverdimValueH
            Me.txtMaggLCover.Text = Me.m_cPanel(iCover).OverdimValueL
            Me.txtMaggSCover.Text = Me.m_cPanel(iCover).OverdimValueS

            ' syncCombo selects the matching item or reveals the text box holding the stored
            ' value.
            Me.syncCombo(Me.ComboMaterialCover, Me.m_cPanel(iCover).Materiale, Me.txtMaterialCover)
            Me.syncCombo(Me.ComboMatTypesCover, Me.m_cPanel(iCover).MaterialType, Me.txtMatTypesCover)
            Me.ComboSCover.Text = Me.m_cPanel(iCover).Thickness
            Me.ToggleIsCoverInAddiction.Checked = Me.m_cPanel(iCover).IsInAddiction

            Me.ComboUnitCover.SelectedIndex = Me.m_cPanel(iCover).UnitOfMeasure

            Me.txtPriceCover.Text = Me.m_cPanel(iCover).UnitPrice
            Me.txtDiscardCover.Text = Me.m_cPanel(iCover).Discard
            Me.ComboCoverPos.Text = Me.m_cPanel(iCover).PositionNote

        End If

        'reference
        If m_cPanel.RefCover = iCover + 1 Then
            ' RefCover is one-based with 0 meaning none, so cover 0 is the reference when RefCover
            ' is 1.
            Me.ToggleCoverRef.Checked = True
        Else
            Me.ToggleCoverRef.Checked = False
        End If

        Me.m_bDontUpdateCover = False
    End Sub
    Private Sub ToggleCoverRef_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToggleCoverRef.CheckedChanged
        ' Skips changes made by updateCoverInfo while it loads a cover.
        If m_bDontUpdateCover Then Exit Sub

        Try
            'removes all references for covers
            If TreePanel.Nodes(0).Nodes(0).LeftImages.Count > 1 Then
                ' Only the first two child nodes are covers; the marker is the image at index 1,
                ' so removing it from both clears any earlier reference.
                TreePanel.Nodes(0).Nodes(0).LeftImages.RemoveAt(1)
            End If
            If TreePanel.Nodes(0).Nodes(1).LeftImages.Count > 1 Then
                TreePanel.Nodes(0).Nodes(1).LeftImages.RemoveAt(1)
            End If
            'adds reference for selected cover
            Dim node As UltraTreeNode = TreePanel.SelectedNodes(0)
            ' SelectedNodes(0) throws when nothing is selected, which lands in the empty Catch
            ' after the markers have already been removed.
            If node IsNot Nothing Then
                Dim nBorder As Integer = Val(node.Key.Substring(1))

                If ToggleCoverRef.Checked Then
                    node.LeftImages.Add(ImageTreePanel.Images(5))
                    ' Stored one-based: a cover key index of 1 sets RefCover to 2, and unchecking
                    ' sets 0.
                    m_cPanel.RefCover = nBorder + 1
                Else
                    m_cPanel.RefCover = 0
                End If
            End If
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Shows strValue in cText and tries to pick the matching item in cCombo, first by exact text,
    ''' then by a prefix followed by a space.
    ''' </summary>
    Private Sub syncCombo(ByVal cCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor, ByVal strValue As String, ByVal cText As TextBox)
        Dim bValueFound As Boolean
        'value specified
        cText.Text = strValue
        'tries to syncronize combo-box list with specified value
        Dim id As Integer
        id = cCombo.FindStringExact(strValue)
        If id >= 0 Then
            'ok, nothing to do
            cText.Visible = False
            cCombo.SelectedIndex = id
        Else
            'checks if value is in the form "value XXXX>"
            bValueFound = False
            For i As Integer = 0 To cCombo.Items.Count - 1
                ' A prefix match needs a space right after the value: "Oak" matches an item "Oak
                ' 18" but not "Oaken", and the first such item in list order wins.
                If cCombo.Items(i).DataValue.ToString().StartsWith(strValue) Then
                    If cCombo.Items(i).DataValue.ToString().Length > strValue.Length Then
                        Dim pos As Integer
                        pos = strValue.Length
                        If cCombo.Items(i).DataValue.ToString().Substring(pos, 1) = " " Then
                            'ok: found!
                            bValueFound = True
                            ' cText keeps whatever visibility it had before in this case.
                            cCombo.SelectedIndex = i
                            Exit For
                        End If
                    End If
                End If
            Next

            ' With no match, the combo selection stays as it was and the text box shows the stored
            ' value instead.
            If Not bValueFound Then
                'special value specified in "TextMaterial"
                cText.Visible = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Border counterpart of updateCoverInfo, adding order, start and end placement and preview
    ''' images; the flag keeps ToggleBorderRef_CheckedChanged quiet while the toggle is set.
    ''' </summary>
    Private Sub updateBorderInfo(ByVal iBorder As Integer)
        Me.m_bDontUpdateBorder = True
        Me.OptBorderOn.Checked = m_cPanel.Borders(iBorder).IsActive
        If Me.m_cPanel.Borders(iBorder).IsActive Then
            If Me.m_cPanel.Borders(iBorder).MaterialCategory <> "" Then
                Dim i As Object
                i = ComboMatBorderCategory.FindStringExact(Me.m_cPanel.Borders(iBorder).MaterialCategory)
                If i >= 0 Then
                    ComboMatBorderCategory.SelectedIndex = i
                Else
                    ComboMatBorderCategory.SelectedIndex = 0
                End If
            Else

                Me.ComboMatBorderCategory.SelectedItem = My.Resources.SN_STANDARD
            End If

            populateComboMaterialsBorder(Me.m_cPanel.Borders(iBorder).MaterialCategory, Me.ComboMaterialBorder)
            Me.ComboMaggHBorder.SelectedIndex = Me.m_cPanel.Borders(iBorder).OverdimOptionH
            Me.ComboMaggLBorder.SelectedIndex = Me.m_cPanel.Borders(iBorder).OverdimOptionL
            Me.ComboMaggSBorder.SelectedIndex = Me.m_cPanel.Borders(iBorder).OverdimOptionS

            Me.txtMaggHBorder.Text = Me.m_cPanel.Borders(iBorder).OverdimValueH
            Me.txtMaggLBorder.Text = Me.m_cPanel.Borders(iBorder).OverdimValueL
            Me.txtMaggSBorder.Text = Me.m_cPanel.Borders(iBorder).OverdimValueS

            Me.syncCombo(Me.ComboMaterialBorder, Me.m_cPanel.Borders(iBorder).Materiale, Me.txtMaterialBorder)
            Me.syncCombo(Me.ComboMatTypesBorder, Me.m_cPanel.Borders(iBorder).MaterialType, Me.txtMatTypesBorder)

            Me.ComboSBorder.Text = Me.m_cPanel.Borders(iBorder).Thickness
            Me.ToggleIsBorderInAddiction.Checked = Me.m_cPanel.Borders(iBorder).IsInAddiction
            Me.ComboOrder.Text = Me.m_cPanel.Borders(iBorder).Order
            Me.ComboUnitBorder.SelectedIndex = Me.m_cPanel.Borders(iBorder).UnitOfMeasure

            Me.txtPriceBorder.Text = Me.m_cPanel.Borders(iBorder).UnitPrice
            Me.txtDiscardBorder.Text = Me.m_cPanel.Borders(iBorder).Discard


            Me.ComboStartMode.SelectedIndex = Me.m_cPanel.Borders(iBorder).StartPlaceMode
            Me.ComboEndMode.SelectedIndex = Me.m_cPanel.Borders(iBorder).EndPlaceMode


            Me.ComboBorderPos.Text = Me.m_cPanel.Borders(iBorder).PositionNote
            ' Preview images follow the combo index just set: indexes 0 to 3 each pick a picture,
            ' and any other index leaves the previous image in place.
            Select Case ComboEndMode.SelectedIndex
                Case 0
                    Me.PicPreviewBorderUp.Image = My.Resources.bordo_sup_00
                Case 1
                    Me.PicPreviewBorderUp.Image = My.Resources.bordo_sup_01
                Case 2
                    Me.PicPreviewBorderUp.Image = My.Resources.bordo_sup_02
                Case 3
                    Me.PicPreviewBorderUp.Image = My.Resources.bordo_sup_03

            End Select
            ' StartPlaceMode drives the lower preview, while the end mode above drives the upper
            ' one.
            Select Case ComboStartMode.SelectedIndex
                Case 0
                    Me.PicPreviewBorderDown.Image = My.Resources.bordo_inf_00
                Case 1
                    Me.PicPreviewBorderDown.Image = My.Resources.bordo_inf_01
                Case 2
                    Me.PicPreviewBorderDown.Image = My.Resources.bordo_inf_02
                Case 3
                    Me.PicPreviewBorderDown.Image = My.Resources.bordo_inf_03

            End Select

        End If

        'reference
        If m_cPanel.RefBorder = iBorder + 1 Then
            ' RefBorder uses the same one-based scheme as RefCover.
            Me.ToggleBorderRef.Checked = True
        Else
            Me.ToggleBorderRef.Checked = False
        End If

        Me.m_bDontUpdateBorder = False
    End Sub
    Private Sub ToggleBorderRef_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToggleBorderRef.CheckedChanged

        If m_bDontUpdateBorder Then Exit Sub

        Try
            'removes all references for borders 
            For i As Integer = 2 To TreePanel.Nodes(0).Nodes.Count - 1
                If TreePanel.Nodes(0).Nodes(i).LeftImages.Count > 1 Then
                    TreePanel.Nodes(0).Nodes(i).LeftImages.RemoveAt(1)
                End If
            Next
            'adds reference for selected border
            Dim node As UltraTreeNode = TreePanel.SelectedNodes(0)
            If node IsNot Nothing Then
                Dim nBorder As Integer = Val(node.Key.Substring(1))

                If ToggleBorderRef.Checked Then
                    ' Image 6 marks the border reference, where image 5 marks the cover one.
                    node.LeftImages.Add(ImageTreePanel.Images(6))
                    m_cPanel.RefBorder = nBorder + 1
                Else
                    m_cPanel.RefBorder = 0
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub ComboCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboCategory.SelectedIndexChanged
        ' Writes the selected item's text to the panel category on every selection change, with no
        ' guard flag.
        m_cPanel.Category = CStr(ComboCategory.SelectedItem)
    End Sub
    Private Sub ComboMaterial_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMaterial.ValueChanged
        ' The material display is refreshed with ShowMaterial(True) only when OnInit() returns
        ' False.
        If Not OnInit() Then ShowMaterial(True)
    End Sub

End Class
