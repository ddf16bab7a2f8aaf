' Reads bill-of-materials data from the panel element into the class's fields, and writes the
' panel's settings into a variable component on the panel part. GetBOMInformation takes the
' description and part number, then panel data and face reference attributes, then every custom
' property into m_tDCustoms. SetPanelData stores the fields in numbered name and number slots of
' the part's first variable component, adding one if the part has none. Both steps depend on
' m_objPartPanel, and SetPanelData does nothing when it is Nothing.
Imports interop.ICApiIronCAD
Imports IronCADCOMInterop

Partial Public Class Pannello


    Private Function GetBOMInformation() As Boolean
        ' Any error in any later step jumps to ErrMng and returns False, but fields already set
        ' before the error keep their new values.
        On Error GoTo ErrMng

        Dim zPart As IZPart

        zPart = m_cIZPanelElm
        m_strDescr = zPart.BOMDescription
        m_strCodice = zPart.BOMPartNumber

        ' Panel data is read only when a panel part is attached, while face reference attributes
        ' and custom properties are always read.
        If m_objPartPanel IsNot Nothing Then Call GetPanelData()

        Call GetFaceRefAttributes()

        'inserimento dei custom data 
        Dim zCustomMgr As IZCustomPropMgr
        zCustomMgr = m_cIZPanelElm.GetCustomPropMgr(True)

        Dim i As Integer
        Dim sTitle As String = ""
        Dim sValue As Object
        ' ReDim without Preserve discards entries from an earlier call and gives 81 slots (0 to
        ' 80), so slots past zCustomMgr.Count stay empty.
        ReDim m_tDCustoms(80)
        For i = 0 To zCustomMgr.Count - 1
            ' Both outputs are reset before each GetAt so that an entry never starts from the
            ' previous property's title or value.
            sTitle = ""
            sValue = Nothing
            zCustomMgr.GetAt(i, sTitle, sValue)
            ' The array grows by ten when the index reaches its length. For example, at i = 81
            ' with length 81 it becomes 0 to 90, and one growth per step is enough because i rises
            ' by one.
            If m_tDCustoms.Length <= i Then ReDim Preserve m_tDCustoms(m_tDCustoms.Length + 9)
            m_tDCustoms(i).strTitle = sTitle
            ' When a property has no value, its title is still stored and strValue keeps its
            ' default.
            If sValue IsNot Nothing Then m_tDCustoms(i).strValue = sValue.ToString
        Next

        GetBOMInformation = True
        Exit Function

ErrMng:
        GetBOMInformation = False
    End Function

    Private Sub SetPanelData()
        If m_objPartPanel Is Nothing Then Exit Sub
        Dim vRuleVar As Object

        ' The collection is indexed from 1 here, so the first existing variable component is
        ' reused instead of adding a second one.
        If m_objPartPanel.Components(EyeShapeComponentTypes.triVariable).Count = 0 Then
            vRuleVar = m_objPartPanel.Components(EyeShapeComponentTypes.triVariable).Add()
        Else
            vRuleVar = m_objPartPanel.Components(EyeShapeComponentTypes.triVariable).Item(1)
        End If

        vRuleVar.Variable(EyeVariableComponentVariables.triName, 0).Value = "JalsarioEng"
        vRuleVar.Variable(EyeVariableComponentVariables.triName, 1).Value = "PROPanelXT"

        'File Versione
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 10).Value = 0

        'Proprieta' in stringa
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 16).Value = CDbl(m_lIDConfig)
        vRuleVar.Variable(EyeVariableComponentVariables.triName, 17).Value = m_strMateriale
        vRuleVar.Variable(EyeVariableComponentVariables.triName, 18).Value = m_strMaterialType
        vRuleVar.Variable(EyeVariableComponentVariables.triName, 19).Value = m_strCategory
        vRuleVar.Variable(EyeVariableComponentVariables.triName, 77).Value = m_strCatMaterial

        ' Departments are joined with a trailing separator, so {"A","B"} becomes "A;B;". When the
        ' array is Nothing, slot 20 is not written and keeps its earlier value.
        If Not m_strDepartments Is Nothing Then
            Dim sString As String = ""
            Dim i As Integer
            For i = 0 To m_strDepartments.Length - 1
                sString &= m_strDepartments(i) & ";"
            Next
            vRuleVar.Variable(EyeVariableComponentVariables.triName, 20).Value = sString
        End If

        'Proprieta' booleane e di tipo intero
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 160).Value = CInt(m_bFixedL)
        ' CInt on a Boolean gives -1 for True and 0 for False, so these number slots hold -1 or 0.
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 161).Value = CInt(m_bFixedH)
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 162).Value = CInt(m_bFixedS)
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 91).Value = m_iUnitOfMeasure
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 92).Value = CInt(m_bApplyTexture)
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 93).Value = CInt(m_bCurvedPanel)
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 94).Value = m_iAngleLat
        ' Slots 85 to 87 are used in both tables: the number slot holds the ID and the name slot
        ' holds the matching text.
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 95).Value = CInt(m_bPanelAssDoor)
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 96).Value = m_dblL
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 97).Value = m_dblH
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 98).Value = m_dblS
        ' Slot 84 is always set to 1, whatever the panel's state.
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 84).Value = 1
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 85).Value = m_iIDOverDimH
        vRuleVar.Variable(EyeVariableComponentVariables.triName, 85).Value = m_strOverDimH
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 86).Value = m_iIDOverDimL
        vRuleVar.Variable(EyeVariableComponentVariables.triName, 86).Value = m_strOverDimL
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 87).Value = m_iIDOverDimS
        vRuleVar.Variable(EyeVariableComponentVariables.triName, 87).Value = m_strOverDimS

        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 80).Value = CInt(m_bCodeLock)
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 88).Value = CInt(m_bCodeAuto)
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 89).Value = CInt(m_bDescrAuto)
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 90).Value = CInt(m_bCodeAutoMark)

        vRuleVar.Variable(EyeVariableComponentVariables.triName, 100).Value = m_strTexture
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 101).Value = m_iTransparency
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 102).Value = m_dUnitPrice
        vRuleVar.Variable(EyeVariableComponentVariables.triName, 103).Value = m_strCodeExpression
        vRuleVar.Variable(EyeVariableComponentVariables.triName, 104).Value = m_strDescrExpression
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 105).Value = m_dDiscard
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 106).Value = m_iSensoVena

        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 110).Value = CInt(m_bPanelBySection)

        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 120).Value = m_iCoverRef
        vRuleVar.Variable(EyeVariableComponentVariables.triNumber, 121).Value = m_iBorderRef
    End Sub


End Class
