Imports interop.ICApiIronCAD
Imports System.Runtime.InteropServices
Imports IxnoVio.tStructures
Imports IxnoVio.cUtility
Imports IxnoVio.modGlobals
Imports System.Math
Imports GARDENIASafeLib.SafeInt.Safe
Imports GARDENIASafeLib.SafeDbl.Safe

Partial Public Class Pannello

    ''''''''''''''''''''''''''''''''''''''''
    'Name:  SetBOMInformations
    'Inputs:  void
    'Returns: Boolean
    'Function assegna le informazioni di BOM al pannello
    ''''''''''''''''''''''''''''''''''''''''
    Public Function setBOMInformations() As Boolean

        Dim objPart As IZPart 'oggetto part

        objPart = m_cIZPanelElm

        Try
            'Se CodeAuto è attivo e codice non è bloccato e se è attiva DescrAuto devono essere calcolati
            If (m_bCodeAuto Or m_bDescrAuto) Then

                ' The description is recomputed even when the code is locked.
                If m_bDescrAuto And m_strDescrExpression <> "" Then
                    'imposta la descrizione automatica
                    Dim tmpDescr As String = EvaluateCodeExpression(m_strDescrExpression)

                    m_strDescr = tmpDescr
                    objPart.BOMDescription = m_strDescr
                End If

                ' The lock blocks both the expression code and the marking code.
                If Not m_bCodeLock Then
                    If m_bCodeAuto And m_strCodeExpression <> "" Then
                        'imposta il codice automatico 
                        Dim tmpCode As String = EvaluateCodeExpression(m_strCodeExpression)

                        m_strCodice = tmpCode
                        objPart.BOMPartNumber = m_strCodice
                    End If

                    ' A non-empty marking id overrides the code just computed from the expression.
                    If m_bCodeAutoMark Then
                        'recupera il valore dell'id code
                        Dim objCustProperties As IZCustomPropMgr = m_cIZPanelElm(True)
                        Try
                            ' A failed lookup is ignored and the code keeps its previous value.
                            Dim strTmpIdCode As String = objCustProperties.GetValueByName("GARDENIA_IDCODE")
                            If strTmpIdCode <> "" Then
                                m_strCodice = strTmpIdCode
                                objPart.BOMPartNumber = m_strCodice
                            End If
                        Catch ex As Exception

                        End Try

                    End If
                End If
            End If
            ' ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'se l'utente non gestisce automatico la descrizione e il codice
            'questi non vengono resettati
            ' ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            objPart.BOMDescription = m_strDescr
            ' Both values are always written back, so values set by hand are kept.
            objPart.BOMPartNumber = m_strCodice

            ' When nothing was loaded this gives 81 entries, 0 to 80, all with empty titles, so
            ' none of them is added below.
            If (m_tDCustoms Is Nothing) Then ReDim m_tDCustoms(80)
            'aggiungo dati al pannello
            'leggo le eventuali variabili custom presenti sul pannello
            Dim objCustomProperties As IZCustomPropMgr = m_cIZPanelElm(True)
            Dim nCustCount As Integer = objCustomProperties.Count

            ' Index 1 is removed every time because the rest shift down; with 3 properties, three
            ' removals clear them all.
            For i As Integer = 1 To nCustCount
                objCustomProperties.RemoveAt(1)
            Next

            If Not m_tDCustoms Is Nothing Then
                If m_tDCustoms.Length > 0 Then
                    For i As Integer = 0 To (m_tDCustoms.Length - 1)
                        If m_tDCustoms(i).strTitle <> "" Then
                            ' An empty value is stored as "_", and the array entry itself is
                            ' changed too.
                            If m_tDCustoms(i).strValue = "" Then m_tDCustoms(i).strValue = "_"
                            objCustomProperties.AddCustomProp(m_tDCustoms(i).strTitle, m_tDCustoms(i).strValue, True)
                        End If
                    Next
                End If
            End If

            Try
                If m_strCategory <> "" Then
                    ' The category property is always added, with "_" when empty; a failure here
                    ' is ignored.
                    objCustomProperties.AddCustomProp(My.Resources.SN_CATEGORY, m_strCategory, True)
                Else
                    objCustomProperties.AddCustomProp(My.Resources.SN_CATEGORY, "_", True)
                End If
            Catch ex As Exception
            End Try

            SetPanelData()

            'imposta le informazioni per le lamine
            m_cCovers(0).SetCoverInformation()
            m_cCovers(1).SetCoverInformation()

            'Rimozione degli attributeset che non servono più
            Dim tmpIZAttMngr As IZAttributeMgr = m_cIZPanelElm.AttributeMgr()
            ' Removes Border_1 to Border_25; the first exception ends the scan.
            For i As Integer = 1 To 25
                Dim tmpAttSet As IZAttributeSet = Nothing
                Try
                    tmpAttSet = tmpIZAttMngr.GetAttributeSet("Border_" + CStr(i))
                    If Not tmpAttSet Is Nothing Then tmpIZAttMngr.RemoveAttributeSet("Border_" + CStr(i))
                Catch ex As Exception
                    Exit For
                End Try
            Next i


            'imposta le informazioni per i bordi
            For i As Integer = 0 To m_cBorders.Length - 2
                ' The loop stops at Length - 2, so the last element of m_cBorders is not
                ' processed.
                m_cBorders(i).SetBorderInformation()
            Next

            'imposta gli attributi per i pannelli: GARDENIA_CATEGORY e GARDENIA_SPECIAL_TYPE
            SetPanelAttributes()

            SetCustomDataPanel()

            'imposta il materiale del pannello
            Try
                ' Val reads the leading number of ApiVersion ("10.5" gives 10.5, text gives 0),
                ' and the material is set only from 10 on. Density is written only when positive,
                ' and errors here are ignored.
                Dim proppart As IZPartProperty = m_cIZPanelElm

                'recupera la versione dell'applicazione corrente per verificare
                'se si può associare la proprietà Materiale
                If Val(m_cIZPanelElm.Application.ApiVersion) >= 10 Then
                    proppart.SetMaterialName(m_strMaterialType, False)
                End If
                'imposta la densità del pannello
                If m_dblDensity > 0 Then
                    proppart.MassDensity = m_dblDensity
                End If
            Catch ex As Exception
            End Try

            'aggiunta degli attributi EDO
            AddEDOToElm()

            If m_objShapePanel IsNot Nothing Then m_objShapePanel.update()

            ' True only when every step above completed; any exception returns False with the part
            ' partly updated.
            setBOMInformations = True
        Catch ex As Exception
        End Try

    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''
    '   Aggiorna le informazioni dei bordi del pannello
    ' dopo aver rimosso gli attributi dei bordi presenti.
    ''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub UpdateBorderInformations()
        'elimina gli attributi per i bordi ancora presenti su pannello
        Dim tmpIZAttMngr As IZAttributeMgr = m_cIZPanelElm.AttributeMgr()
        ' Same removal as in setBOMInformations: Border_1 to Border_25, stopping at the first
        ' exception.
        For i As Integer = 1 To 25
            Dim tmpAttSet As IZAttributeSet = Nothing
            Try
                tmpAttSet = tmpIZAttMngr.GetAttributeSet("Border_" + CStr(i))
                If Not tmpAttSet Is Nothing Then tmpIZAttMngr.RemoveAttributeSet("Border_" + CStr(i))
            Catch ex As Exception
                Exit For
            End Try
        Next i
        'Ripreso da setBOMInformations
        For i As Integer = 0 To m_cBorders.Length - 2
            ' As in setBOMInformations, the last element of m_cBorders is skipped.
            m_cBorders(i).SetBorderInformation()
        Next

    End Sub

End Class
