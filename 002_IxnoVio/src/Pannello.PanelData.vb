Imports interop.ICApiIronCAD
Imports IronCADCOMInterop

' Members the Pannello callers use that were not in its files: SetFeaturesSuppressedState and
' AddEDOToElm as in Generic.7, and the readers of what SetPanelData (Pannello.10) and
' SetPanelAttributes (Pannello.11) write. The panel drop places its part with Curved's
' TransformLocalPosToGlobal.
Partial Public Class Pannello

    ''' <summary>
    ''' Suppresses or restores the Jalsario features of the panel, working on the part's history
    ''' shapes when a part shape is held and on the element's children otherwise; the drill
    ''' exception applies only on the history path.
    ''' </summary>
    Public Sub SetFeaturesSuppressedState(ByVal bState As Boolean)

        If m_objPartPanel IsNot Nothing Then
            If m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triHistory).Count > 0 Then
                ' Shapes are read from index 2 up to the count of the first history item, so the
                ' first shape is never touched.
                For i As Integer = 2 To m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triHistory).Item(1).Shapes.Count
                    Dim objshape As Object
                    objshape = m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triHistory).Item(1).Shapes.Item(i)
                    If Utils.IsIShapeAnJalsarioFeatures(objshape) Then
                        ' When unsuppressing, features whose name contains DRILL in any letter
                        ' case keep their current state; when suppressing, every matched feature
                        ' is suppressed.
                        If Not bState Then
                            Dim strshapename As String = objshape.name
                            If Not strshapename.ToUpper.Contains("DRILL") Then
                                objshape.Suppressed = bState
                            End If
                        Else
                            objshape.Suppressed = bState
                        End If
                    End If
                Next
            End If
            ' The shape is updated and the page display refreshed even when no feature changed.
            m_objPartPanel.update()
            m_objPartPanel.Page.Updatedisplay()
        Else
            ' The walk stops as soon as GetNextChild returns Nothing, and only children recognised
            ' as features get the new suppress state.
            Dim cCurrenElm As IZElement = m_cIZPanelElm.GetFirstChild

            Do While Not cCurrenElm Is Nothing
                cCurrenElm = m_cIZPanelElm.GetNextChild
                If Not cCurrenElm Is Nothing Then
                    If Utils.IsElementAnJalsarioFeature(cCurrenElm) Then

                        cCurrenElm.SetSuppressState(bState)

                    End If
                End If
            Loop

            ' The owning scene document is updated once, after all children have been set.
            Dim ISceneDoc As IZSceneDoc
            ISceneDoc = m_cIZPanelElm.OwningDoc
            ISceneDoc.Update()
        End If

    End Sub

    ''' <summary>
    ''' Returns False only when an exception escapes, for example when the element cannot be cast to
    ''' IZExtensibility; otherwise True, whether or not an object had to be added.
    ''' </summary>
    Private Function AddEDOToElm() As Boolean
        Dim IizExt As interop.ICApiIronCAD.IZExtensibility
        Dim objEDO As Object = Nothing

        Try
            IizExt = m_cIZPanelElm
            Try
                ' A failed lookup counts as a missing object, so the extension object is added
                ' only when none is found.
                objEDO = IizExt.GetExtensionObject("IxnoVio.PannelloEDO", True)
            Catch ex As Exception

            End Try

            If objEDO Is Nothing Then
                IizExt.AddExtensionObject("IxnoVio.PannelloEDO", True)
            End If
            AddEDOToElm = True
        Catch ex As Exception
            AddEDOToElm = False
        End Try
    End Function

    ''' <summary>Reads back what SetPanelData (Pannello.10) writes in the shape's variable slots.</summary>
    Private Sub GetPanelData()
        ' With no part shape or no variable component, the method returns and every field keeps
        ' its previous value.
        If m_objPartPanel Is Nothing Then Exit Sub
        If m_objPartPanel.Components(EyeShapeComponentTypes.triVariable).Count = 0 Then Exit Sub
        Dim v As Object = m_objPartPanel.Components(EyeShapeComponentTypes.triVariable).Item(1)
        ' N and D pick the name or number slot of the same index, so one index can hold both, as
        ' 85 does with the over-dimension id as a number and its text as a name.
        Dim N As Integer = EyeVariableComponentVariables.triName, D As Integer = EyeVariableComponentVariables.triNumber
        m_lIDConfig = v.Variable(D, 16).Value
        m_strMateriale = v.Variable(N, 17).Value
        m_strMaterialType = v.Variable(N, 18).Value
        m_strCategory = v.Variable(N, 19).Value
        m_strCatMaterial = v.Variable(N, 77).Value
        ' The departments are kept as one semicolon-joined string; appending an empty string turns
        ' Nothing into empty text, and empty entries are dropped, so "A;;B;" gives two entries.
        m_strDepartments = CStr(v.Variable(N, 20).Value & "").Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
        m_bFixedL = v.Variable(D, 160).Value
        m_bFixedH = v.Variable(D, 161).Value
        m_bFixedS = v.Variable(D, 162).Value
        m_iUnitOfMeasure = v.Variable(D, 91).Value
        m_bApplyTexture = v.Variable(D, 92).Value
        m_bCurvedPanel = v.Variable(D, 93).Value
        m_iAngleLat = v.Variable(D, 94).Value
        m_bPanelAssDoor = v.Variable(D, 95).Value
        m_dblL = v.Variable(D, 96).Value
        m_dblH = v.Variable(D, 97).Value
        m_dblS = v.Variable(D, 98).Value
        m_iIDOverDimH = v.Variable(D, 85).Value
        m_strOverDimH = v.Variable(N, 85).Value
        m_iIDOverDimL = v.Variable(D, 86).Value
        m_strOverDimL = v.Variable(N, 86).Value
        m_iIDOverDimS = v.Variable(D, 87).Value
        m_strOverDimS = v.Variable(N, 87).Value
        m_bCodeLock = v.Variable(D, 80).Value
        m_bCodeAuto = v.Variable(D, 88).Value
        m_bDescrAuto = v.Variable(D, 89).Value
        m_bCodeAutoMark = v.Variable(D, 90).Value
        m_strTexture = v.Variable(N, 100).Value
        m_iTransparency = v.Variable(D, 101).Value
        m_dUnitPrice = v.Variable(D, 102).Value
        m_strCodeExpression = v.Variable(N, 103).Value
        m_strDescrExpression = v.Variable(N, 104).Value
        m_dDiscard = v.Variable(D, 105).Value
        m_iSensoVena = v.Variable(D, 106).Value
        m_bPanelBySection = v.Variable(D, 110).Value
        m_iCoverRef = v.Variable(D, 120).Value
        m_iBorderRef = v.Variable(D, 121).Value
    End Sub

    ''' <summary>Reads the cover and border reference ids of the GARDENIAPanello set (see SetPanelAttributes).</summary>
    Private Sub GetFaceRefAttributes()
        ' A missing attribute set or any exception leaves both references unchanged; Val turns
        ' non-numeric text into 0.
        Try
            Dim cIZAttrSet As IZAttributeSet = m_cIZPanelElm.AttributeMgr.GetAttributeSet("GARDENIAPanello")
            If cIZAttrSet Is Nothing Then Exit Sub
            m_iCoverRef = CInt(Val(GetAttrib(cIZAttrSet, "IDCoverRef")))
            m_iBorderRef = CInt(Val(GetAttrib(cIZAttrSet, "IDBorderRef")))
        Catch ex As Exception
        End Try
    End Sub

End Class
