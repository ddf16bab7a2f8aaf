Imports interop.ICApiIronCAD
Imports IronCADCOMInterop

' Panel data of a generic panel: the shape's variable slots (the curved panel's layout, cCurved.vb,
' tagged "PanelGeneric", which Utils.IsShapeAGenericPanel checks) and the GARDENIAPanelloGeneric
' attribute set that GetPanelAttributes (Generic.5) reads back.
Partial Public Class Generic

    ''' <summary>
    ''' Writes the panel fields into the first variable component of m_objPartPanel. Name slots and
    ''' number slots are separate even when they share an index, so 85 is used once as a name and
    ''' once as a number. GetPanelData reads the same slots back, so both methods must change
    ''' together.
    ''' </summary>
    Private Sub SetPanelData()
        ' With no part, nothing is written and no error is raised.
        If m_objPartPanel Is Nothing Then Exit Sub
        Dim objVariable As Object
        ' A component is added only when the part has none. Otherwise Item(1) is reused, so
        ' repeated calls overwrite the same slots instead of piling up components.
        If m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Count = 0 Then
            objVariable = m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Add
        Else
            objVariable = m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Item(1)
        End If

        ' Name slots 0 and 1 get fixed tag values that GetPanelData does not read back.
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 0).Value = "JalsarioEng"
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 1).Value = "PanelGeneric"

        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 15).Value = m_strCatMaterial
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 17).Value = m_strMateriale
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 18).Value = m_strMaterialType
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 19).Value = m_strCategory
        ' A Nothing list is stored as "", the same as an empty list. A department name that itself
        ' contains ";" comes back as two entries after GetPanelData splits it.
        Dim strDepartments As String = ""
        If Not m_strDepartments Is Nothing Then
            For Each strDepart In m_strDepartments
                strDepartments += strDepart + ";"
            Next
        End If
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 20).Value = strDepartments
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 91).Value = m_iUnitOfMeasure
        ' CInt turns True into -1 and False into 0. GetPanelData assigns that number back to a
        ' Boolean, so -1 reads as True and 0 as False.
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 92).Value = CInt(m_bApplyTexture)
        ' Number slot 84 is always set to 1 and is not read back by GetPanelData.
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 84).Value = 1
        ' Each oversize option keeps its ID in the number slot and its value text in the name slot
        ' at the same index: 85 for H, 86 for L, 87 for S.
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 85).Value = m_iIDOverDimH
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 85).Value = m_strOverDimH
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 86).Value = m_iIDOverDimL
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 86).Value = m_strOverDimL
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 87).Value = m_iIDOverDimS
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 87).Value = m_strOverDimS

        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 100).Value = m_strTexture
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 101).Value = m_iTransparency
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 102).Value = m_dUnitPrice
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 103).Value = m_strCodeExpression
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 104).Value = m_strDescrExpression
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 105).Value = m_dDiscard
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 106).Value = m_iSensoVena
    End Sub

    ''' <summary>
    ''' m_objPartPanel must already be set, because it is used without a Nothing check.
    ''' </summary>
    Private Sub GetPanelData()
        Dim objVariable As Object
        ' When the part has no variable component, every field keeps its current value.
        If m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Count > 0 Then
            objVariable = m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Item(1)
            m_strCatMaterial = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 15).Value
            m_strMateriale = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 17).Value
            m_strMaterialType = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 18).Value
            m_strCategory = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 19).Value
            Dim strDepartments As String = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 20).Value
            ' Empty pieces are dropped, so "A;B;" gives two entries and "" gives an empty array. A
            ' list written as Nothing therefore comes back as an empty array.
            m_strDepartments = strDepartments.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
            m_iUnitOfMeasure = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 91).Value
            ' Any nonzero number, such as the -1 written for True, converts to True.
            m_bApplyTexture = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 92).Value
            m_iIDOverDimH = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 85).Value
            m_strOverDimH = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 85).Value
            m_iIDOverDimL = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 86).Value
            m_strOverDimL = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 86).Value
            m_iIDOverDimS = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 87).Value
            m_strOverDimS = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 87).Value

            m_strTexture = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 100).Value
            m_iTransparency = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 101).Value
            m_dUnitPrice = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 102).Value
            m_strCodeExpression = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 103).Value
            m_strDescrExpression = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 104).Value
            m_dDiscard = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 105).Value
            m_iSensoVena = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 106).Value
        End If
    End Sub

    ''' <summary>
    ''' Builds the same ";"-terminated text as the loop in SetPanelData, for use as the Departments
    ''' attribute.
    ''' </summary>
    Private Function DepartmentsText() As String
        If m_strDepartments Is Nothing Then Return ""
        ' Nothing and an empty array both give "".
        Return String.Concat(m_strDepartments.Select(Function(s) s & ";"))
    End Function

    ''' <summary>
    ''' Any error, including m_cIZPanelElm being Nothing, is swallowed by the outer Try. The set may
    ''' then be left with only the pairs written before the failure.
    ''' </summary>
    Private Sub SetPanelAttributes()
        Try
            Dim cIZAttrMgr As IZAttributeMgr = m_cIZPanelElm.AttributeMgr
            Dim cIZAttrSet As IZAttributeSet = Nothing
            ' A failed lookup leaves cIZAttrSet as Nothing, so the set is created on the next step
            ' instead of the error ending the method.
            Try
                cIZAttrSet = cIZAttrMgr.GetAttributeSet("GARDENIAPanelloGeneric")
            Catch ex As Exception
            End Try
            If cIZAttrSet Is Nothing Then cIZAttrSet = cIZAttrMgr.CreateAttributeSet("GARDENIAPanelloGeneric")
            ' vData is a flat list of name and value pairs: even indexes hold names and odd
            ' indexes hold their values. An odd length would make vData(i + 1) run past the end on
            ' the last step.
            Dim vData As Object() = {"MaterialCategory", m_strCatMaterial, "Material", m_strMateriale, "MaterialType", m_strMaterialType,
                "Category", m_strCategory, "UnitOfMeasure", m_iUnitOfMeasure, "ApplyTexture", m_bApplyTexture,
                "OverDimOptionH", m_iIDOverDimH, "OverDimOptionL", m_iIDOverDimL, "OverDimOptionS", m_iIDOverDimS,
                "OverDimValueH", m_strOverDimH, "OverDimValueL", m_strOverDimL, "OverDimValueS", m_strOverDimS,
                "Texture", m_strTexture, "Transparency", m_iTransparency, "UnitPrice", m_dUnitPrice,
                "CodeExpression", m_strCodeExpression, "DescrExpression", m_strDescrExpression, "Discard", m_dDiscard,
                "GrainDirection", m_iSensoVena, "Departments", DepartmentsText(), "IDCoverRef", m_iCoverRef, "IDBorderRef", m_iBorderRef}
            ' There are 22 pairs, or 44 items, so i takes the values 0, 2, … 42. For example, i =
            ' 0 writes "MaterialCategory" with m_strCatMaterial.
            For i As Integer = 0 To vData.Length - 1 Step 2
                Try
                    ' Deleting first makes Add write a fresh value. Any error from Delete, such as
                    ' the name not existing yet, is ignored so that Add still runs.
                    cIZAttrSet.Delete(vData(i))
                Catch ex As Exception
                End Try
                ' An error here is not caught inside the loop. It goes to the outer Catch and
                ' skips every pair after this one.
                cIZAttrSet.Add(vData(i), vData(i + 1), False)
            Next
        Catch ex As Exception
        End Try
    End Sub

End Class
