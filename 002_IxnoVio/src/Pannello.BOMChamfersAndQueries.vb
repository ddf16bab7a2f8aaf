Imports System.Math
Imports GARDENIASafeLib
Imports System.Runtime.InteropServices
Imports IronCADCOMInterop
Imports interop

Partial Public Class Pannello

#If False Then ' the same 35 fields are declared in Pannello.vb
#Region "Porprietà del pannello memorizzate nell'oggetto NEAPartPanel.AttributeList"
    Private m_dblH As Double
    Private m_dblL As Double
    Private m_dblS As Double
    Private m_dblDensity As Double
    Private m_strCodice As String 'PartNumber utilizzato per la distinta base
    Private m_strDescr As String 'Descrizione del pannello utilizzata per la distinta base
    Private m_strMaterialType As String
    Private m_strCategory As String
    Private m_iUnitOfMeasure As Integer 'Unità di misura del pannello
    Private m_dUnitPrice As Double
    Private m_strCodeExpression As String
    Private m_strDescrExpression As String
    Private m_dDiscard As Double
    Private m_tDCustoms() As tCustomData

    Private m_iBottomTaper As Integer
    Private m_iTopTaper As Integer
    Private m_iIDOverDimH As Integer
    Private m_iIDOverDimL As Integer
    Private m_iIDOverDimS As Integer
    Private m_strOverDimH As String
    Private m_strOverDimL As String
    Private m_strOverDimS As String
    Private m_bCurvedPanel As Boolean 'Indica se è un pannello curvo
    Private m_dArcLen As Double 'Contiene il valore dell'ampiezza della curva
#End Region

#Region "Puntatori a oggetti utilizzate frequentemente"
    Private m_objPartPanel As Object 'NeaPartPAnel
    Private m_objShapePanel As Object
    Private m_cIZPanelElm As ICApiIronCAD.IZElement
    Private m_objTmpAssembly As Object 'Utilizzato per evindenziare il particolare selezionato nella distinta base.
#End Region

#Region "Eventuali coperture del pannello"
    Private m_cCovers() As Cover
#End Region

#Region "Eventuali Bordi del pannello"
    Private m_cBorders() As Border
#End Region

    Private m_bCodeAuto As Boolean
    Private m_bDescrAuto As Boolean
    Private m_bCodeAutoMark As Boolean


    Private m_bCodeLock As Boolean
    Private m_bFeaturesSuppressed As Boolean
#End If

    Public Sub UpdateBOMExpressions()
        Dim strRetValue As String

        If m_cIZPanelElm Is Nothing Then Exit Sub
        Try
            'Utilizzo la PartNumber della BOM propria del particolare perchè al codice del particolare possono essere aggiunte
            'delle suffisso dipendenti dalla configurazione del particolare.
            With CType(m_cIZPanelElm, ICApiIronCAD.IZPart)
                If m_bDescrAuto Then
                    strRetValue = EvaluateCodeExpression(m_strDescrExpression)
                    m_strDescr = strRetValue
                End If
                .BOMDescription = m_strDescr
                ' The lock blocks only the part number; the description above is written in every
                ' case.
                If Not m_bCodeLock Then
                    If m_bCodeAuto Then
                        strRetValue = EvaluateCodeExpression(m_strCodeExpression)
                        m_strCodice = strRetValue
                    End If
                    'Motivazione: 16/02/2016; la configurazione dal calcolatore non aggiorna il PartNumber nel particolare e quindi non reperisce, all'apertura della configurazione, il nuovo ID
                    If m_bCodeAutoMark Then
                        With m_cIZPanelElm.CustomPropertyMgr(True)
                            Try
                                strRetValue = .GetValueByName("GARDENIA_IDCODE")
                                If strRetValue <> "" Then m_strCodice = strRetValue
                            Catch ex As Exception

                            End Try
                        End With
                    End If
                    .BOMPartNumber = m_strCodice
                End If

            End With
            ' Skipped when anything above throws, because it shares the same Try.
            SetCustomDataPanel()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub StoreInformations()
        Dim strRetValue As String
        Dim iterPart As ICApiIronCAD.IZPartProperty

        If m_cIZPanelElm Is Nothing Then Exit Sub

        ' Panel data is stored before the BOM fields, and each later block has its own Try, so one
        ' failure does not stop the rest.
        SetPanelData()

        Try
            ' Here the lock also blocks the description, not only the part number.
            If Not m_bCodeLock Then
                With CType(m_cIZPanelElm, ICApiIronCAD.IZPart)
                    If m_bDescrAuto Then
                        strRetValue = EvaluateCodeExpression(m_strDescrExpression)
                        m_strDescr = strRetValue
                    End If
                    .BOMDescription = m_strDescr
                    If m_bCodeAuto Then
                        strRetValue = EvaluateCodeExpression(m_strCodeExpression)
                        m_strCodice = strRetValue
                    End If
                    'Motivazione: 16/02/2016; la configurazione dal calcolatore non aggiorna il PartNumber nel particolare e quindi non reperisce, all'apertura della configurazione, il nuovo ID
                    If m_bCodeAutoMark Then
                        With m_cIZPanelElm.CustomPropertyMgr(True)
                            Try
                                strRetValue = .GetValueByName("GARDENIA_IDCODE")
                                If strRetValue <> "" Then m_strCodice = strRetValue
                            Catch ex As Exception

                            End Try
                        End With
                    End If
                    .BOMPartNumber = m_strCodice
                End With
            End If
        Catch ex As Exception

        End Try

        Try
            If Not m_tDCustoms Is Nothing Then
                With m_cIZPanelElm.CustomPropertyMgr(True)
                    If m_tDCustoms.Length > 0 Then
                        For i = 0 To m_tDCustoms.Length - 1
                            If m_tDCustoms(i).strTitle <> "" Then
                                ' Empty values are written as "_"; the value is also replaced in
                                ' m_tDCustoms itself. Entries with an empty title are skipped.
                                If m_tDCustoms(i).strValue = "" Then m_tDCustoms(i).strValue = "_"
                                .AddCustomProp(m_tDCustoms(i).strTitle, m_tDCustoms(i).strValue, True)
                            End If
                        Next
                    End If
                End With
            End If
        Catch ex As Exception

        End Try
        Try
            With m_cIZPanelElm.CustomPropertyMgr(True)
                ' An empty category is written as "_", so the property always exists.
                If m_strCategory <> "" Then .AddCustomProp(My.Resources.SN_CATEGORY, m_strCategory, True) Else .AddCustomProp(My.Resources.SN_CATEGORY, "_", True)
            End With
        Catch ex As Exception

        End Try

        SetCustomDataPanel()
        SetPanelAttributes()

        Try
            ' Only cover 0 is tested; when it exists, cover 1 is assumed to exist as well.
            If Not m_cCovers(0) Is Nothing Then
                m_cCovers(0).SetCoverInformation()
                m_cCovers(1).SetCoverInformation()
            End If

            If Not m_cBorders Is Nothing Then
                'Elimino gli eventuali dati sui bordi di faccia, poiché il tetto ed il pavimento non hanno bordi su facce.
                For i = 0 To m_cBorders.Length - 2 'Escludo gli ultimi due elementi
                    m_cBorders(i).SetBorderInformation()
                Next
            End If
        Catch ex As Exception
        End Try
        Try
            iterPart = m_cIZPanelElm
            ' Val reads only the leading number of ApiVersion, so text that does not start with a
            ' digit gives 0 and the material name is not set.
            If (Val(m_cIZPanelElm.Application.ApiVersion)) >= 10 Then        '******** set material name *************
                iterPart.SetMaterialName(m_strMaterialType, False)
            End If
            '*****************************************************************
            If (m_dblDensity > 0) Then
                iterPart.MassDensity = m_dblDensity
            End If
        Catch ex As Exception

        End Try
    End Sub

    'S1020 Funzione disponibile fino alla vecchia versione del configuratore
    'Funzione cha setta e integer che associa lo smusso al pannello
    'Verifica se la proprietà dello smusso risulta correttamente inizializzata altrimenti la corregge (nel caso di format tool)
    '1=Smusso chiuso-aperto
    '2=Smusso aperto-chiuso
    '0 e gli altri caso nessuno smusso
    Public Function GetUpperEdgeChamfer() As Integer
        Dim dblLen, dblAngle As Double

        ' Length 0 means no chamfer, whatever the angle; otherwise angle 0 gives 1 and any other
        ' angle gives 2, so the angle 180 written by SetUpperEdgeChamfer(2) reads back as 2.
        getTaperEndReshape(m_objShapePanel, dblLen, dblAngle)
        If (dblLen = 0) Then
            m_iTopTaper = 0
        Else
            If (dblAngle = 0) Then
                m_iTopTaper = 1
            Else
                m_iTopTaper = 2
            End If
        End If
#If DEBUG Then
        Debug.WriteLine("[NEAPanel][GetUpperEdgeChamfer] m_iTopTaper = " & m_iTopTaper)
#End If
        Return m_iTopTaper
    End Function

    'Funzione che setta un integer che associa lo smusso al pannello
    'Crea lo smusso sullo Shape del pannello
    '1=Smusso chiuso-aperto
    '2=Smusso aperto-chiuso
    '0 e gli altri caso nessuno smusso
    Public Sub SetUpperEdgeChamfer(ByVal i As Integer)
        Dim objPartPanel As Object

        Select Case i
            Case 0
                m_iTopTaper = i
                setTaperEndReshape(m_objShapePanel, 0, 0)
            Case 1
                m_iTopTaper = i
                setTaperEndReshape(m_objShapePanel, -45, 0)
            Case 2
                m_iTopTaper = i
                setTaperEndReshape(m_objShapePanel, -45, 180)
            ' Any other value leaves m_iTopTaper and the shape unchanged and does not call Update.
            Case Else
                Exit Sub
        End Select
        m_objPartPanel.Update()
#If DEBUG Then
        Debug.WriteLine("[NEAPanel][SetUpperEdgeChamfer~SHAPE] m_iTopTaper = " & m_iTopTaper)
#End If
    End Sub

    'S1020 Il fuzione che associa lo smusso al pannello
    'Verifica se la proprietà dello smusso risulta correttamente inizializzata altrimenti la corregge (nel caso di format tool)
    '1=Smusso chiuso-aperto
    '2=Smusso aperto-chiuso
    '0 e gli altri caso nessuno smusso
    Public Function GetBottomEdgeChamfer() As Integer
        Dim dblLen, dblAngle As Double

        ' Same mapping as GetUpperEdgeChamfer: length 0 gives 0, angle 0 gives 1, any other angle
        ' gives 2.
        getTaperStartReshape(m_objShapePanel, dblLen, dblAngle)
        If (dblLen = 0) Then
            m_iBottomTaper = 0
        Else
            If (dblAngle = 0) Then
                m_iBottomTaper = 1
            Else
                m_iBottomTaper = 2
            End If
        End If
#If DEBUG Then
        Debug.WriteLine("[NEAPanel][GetBottomEdgeChamfer] m_iBottomTaper = " & m_iBottomTaper)
#End If
        Return m_iBottomTaper
    End Function

    'S1020 Funzione che setta un integer che associa lo smusso al pannello
    'Crea lo smusso sullo Shape del pannello
    '1=Smusso chiuso-aperto
    '2=Smusso aperto-chiuso
    '0 e gli altri caso nessuno smusso
    Public Sub SetBottomEdgeChamfer(ByVal i As Integer)
        Dim objPartPanel As Object

        Select Case i
            Case 0
                m_iBottomTaper = i
                setTaperStartReshape(m_objShapePanel, 0, 0)
            Case 1
                m_iBottomTaper = i
                setTaperStartReshape(m_objShapePanel, -45, 0)
            Case 2
                m_iBottomTaper = i
                setTaperStartReshape(m_objShapePanel, -45, 180)
            ' Any other value leaves m_iBottomTaper and the shape unchanged and does not call
            ' Update.
            Case Else
                Exit Sub
        End Select
        m_objPartPanel.Update()
#If DEBUG Then
        Debug.WriteLine("[NEAPanel][SetBottomEdgeChamfer~SHAPE] m_iBottomTaper = " & m_iBottomTaper)
#End If
    End Sub

    'Funzione che associa lo smusso al pannello.
    'Verifica se la proprietà dello smusso risulta correttamente inizializzata altrimenti la corregge (nel caso di format tool)
    'iLeft=Smusso sinistro: 0=Smusso chiuso-aperto; 1=Smusso aperto-chiuso; 2=nessuno smusso; 
    'iRigth=Smusso destro: 0=Smusso chiuso-aperto; 1=Smusso aperto-chiuso; 2=nessuno smusso;         
    '3=Smusso chiuso-apepro+chiuso-aperto;
    '4=Smusso chiuso-chiuso+aperto-aperto
    '0 e gli altri caso nessuno smusso
    Public Sub GetLateralEdgeChamfer(ByRef iLeft As Integer, ByRef iRigth As Integer)

        ' Without a variable component, iLeft and iRigth keep whatever the caller passed in.
        If m_objShapePanel.Components(EyeShapeComponentTypes.triVariable).Count > 0 Then
            Dim objPC As Object
            objPC = m_objShapePanel.Components(EyeShapeComponentTypes.triVariable).Item(1)

            iLeft = objPC.Variable(EyeVariableComponentVariables.triNumber, 20).Value
            iRigth = objPC.Variable(EyeVariableComponentVariables.triNumber, 21).Value
        End If

    End Sub

    'Funzione che setta un integer che associa lo smusso al pannello
    'Crea lo smusso sullo Shape del pannello
    'iLeft=Smusso sinistro: 0=Smusso chiuso-aperto; 1=Smusso aperto-chiuso; 2=nessuno smusso; 
    'iRigth=Smusso destro: 0=Smusso chiuso-aperto; 1=Smusso aperto-chiuso; 2=nessuno smusso;         
    '3=Smusso chiuso-apepro+chiuso-aperto;
    '4=Smusso chiuso-chiuso+aperto-aperto
    '0 e gli altri caso nessuno smusso
    Public Sub SetLateralEdgeChamfer(ByVal iLeft As Integer, ByVal iRigth As Integer)
        Dim objPC As Object

        ' Values outside 0..2 are ignored without notice, and nothing is updated.
        If iLeft >= 0 And iLeft <= 2 And iRigth >= 0 And iRigth <= 2 Then
            GenShapes.updatePanelFlatProfile(m_objShapePanel, m_dblH, m_dblS, iLeft, iRigth)
            ' The chamfers are kept in slots 20 and 21 of the first variable component, the slots
            ' GetLateralEdgeChamfer reads; the component is created when missing.
            If m_objShapePanel.Components(EyeShapeComponentTypes.triVariable).Count > 0 Then
                objPC = m_objShapePanel.Components(EyeShapeComponentTypes.triVariable).Item(1)
            Else
                objPC = m_objShapePanel.Components(EyeShapeComponentTypes.triVariable).Add()
            End If
            With objPC
                .Variable(EyeVariableComponentVariables.triName, 20).Value = "LChamfer"
                .Variable(EyeVariableComponentVariables.triName, 21).Value = "RChamfer"

                .Variable(EyeVariableComponentVariables.triNumber, 20).Value = iLeft
                .Variable(EyeVariableComponentVariables.triNumber, 21).Value = iRigth
            End With
            m_objPartPanel.Update()
            ' Covers and borders are rebuilt only after Update has regenerated the part, and face
            ' colours are reset last.
            populateCovers()
            populateBorders()
            resetColorOfFaces()
#If DEBUG Then
            Debug.WriteLine("[Pannello][SetLateralEdgeChamfer~SHAPE] iLeft = " & iLeft & " iRigth=" & iRigth)
#End If
        End If

    End Sub

    Public Function GetPanelFromIZelement(ByVal cIZelm As ICApiIronCAD.IZElement) As Pannello
        Dim cPanel As Pannello = Nothing

        ' Returns Nothing unless both the attributes and the BOM data are read; m_cIZPanelElm is
        ' set only then, and the result is this same instance.
        If GetPanelAttributes(cIZelm) Then
            If GetBOMInformation() Then
                m_cIZPanelElm = cIZelm
                Call SetFeaturesSuppressedState(True)
                Call Me.populateCovers()
                Call Me.populateBorders()
                cPanel = Me
            Else
            End If
        Else
        End If

        Return cPanel
    End Function

    Public Function GetPanelCoverBorderInfo(Optional ByVal bDontUpdate As Boolean = False) As Boolean
        Dim bRetValue As Boolean = False

        If GetPanelAttributes(m_cIZPanelElm) Then
            ' Passing True skips the suppression step and only rebuilds covers and borders.
            If Not bDontUpdate Then
                m_bFeaturesSuppressed = True
                Call SetFeaturesSuppressedState(True)
            End If

            Call Me.populateCovers()
            Call Me.populateBorders()
            bRetValue = True
        End If

        Return bRetValue
    End Function

#Region "Funzioni del calcolo delle quantità e dei prezzi"

    Public Function GetTotalPrice() As Double
        Dim iUM As Integer
        Dim dQty As Double
        Dim dblPrice As Double
        Dim dblTotalPrice As Double = 0

        Try
            ' If the quantity cannot be computed, the total is 0 and covers and borders are not
            ' added; an exception also leaves the result at 0.
            If getQuantity(iUM, dQty) Then
                ' dQty already holds the waste, e.g. unit price 20 × quantity 3.3 = 66 before
                ' covers and borders.
                dblTotalPrice = m_dUnitPrice * dQty
                dblTotalPrice = dblTotalPrice + m_cCovers(0).GetCoverPrice
                dblTotalPrice = dblTotalPrice + m_cCovers(1).GetCoverPrice
                ' The loop ends at Length - 2, so the last border is never priced, matching what
                ' StoreInformations writes.
                For i = 0 To m_cBorders.Length - 2 'Escludo gli ultimi due elementi
                    If m_cBorders(i).IsActive Then
                        dblTotalPrice = dblTotalPrice + m_cBorders(i).GetBorderPrice
                    End If
                Next
            End If
            GetTotalPrice = dblTotalPrice
        Catch ex As Exception
        End Try
    End Function

    Public Function getQuantity(ByRef iUM As Integer, ByRef dQty As Double) As Boolean
        Dim dblH As Double, dblL As Double, dblS As Double
        Dim dblAreaL As Double, dblAreaS As Double

        ' iUM is set even when the method returns False; dQty is then left untouched.
        iUM = m_iUnitOfMeasure

        If getMisuraSezionataOfPanel(dblH, dblL, dblS) Then
            Select Case m_iUnitOfMeasure
                Case 0 'Pezzi
                    dQty = 1
                    getQuantity = True
                Case 1 'Lineare metri
                    dblAreaL = dblL / 1000
                    Dim lineare As Double = dblAreaL

                    ' Waste is a percentage of the oversized length, e.g. 1500 mm with 10 gives 1.65.
                    dQty = lineare + (lineare * m_dDiscard / 100)
                    getQuantity = True

                Case 2 ' Mq
                    ' Oversized height times length divided by 1,000,000, e.g. 2000 × 1500 gives
                    ' 3, and with 10% waste 3.3.
                    dblAreaS = dblH * dblL / 1000000
                    Dim Mq As Double = dblAreaS
                    dQty = Mq + (Mq * m_dDiscard / 100)
                    getQuantity = True
                ' An unknown unit of measure returns False.
                Case Else
                    getQuantity = False
            End Select
        Else
            getQuantity = False
        End If
    End Function

    Public Function getMisuraSezionataOfPanel(ByRef dH As Double, ByRef dL As Double, ByRef dS As Double) As Boolean
        'Restituisco la misura comprensiva degli oversize sulle tre dimensioni. 
        Select Case m_iIDOverDimH
            Case 0
                'Scelta di tipo valore
                If m_bCurvedPanel Then dH = (m_dArcLen + EvaluateExpression(m_strOverDimH, m_dblH, m_dblL, m_dblS)) Else dH = (m_dblH + EvaluateExpression(m_strOverDimH, m_dblH, m_dblL, m_dblS))
            Case 1
                'Scelta di tipo percentuale
                If m_bCurvedPanel Then dH = (m_dArcLen + (m_dArcLen * EvaluateExpression(m_strOverDimH, m_dblH, m_dblL, m_dblS) / 100)) Else dH = (m_dblH + (m_dblH * EvaluateExpression(m_strOverDimH, m_dblH, m_dblL, m_dblS) / 100))
            Case 2
                'Scelta di tutta l'altezza
                If m_bCurvedPanel Then dH = m_dArcLen Else dH = m_dblH
                ' Unlike the other cases, the expression gets the base height actually used, which
                ' is the arc length for a curved panel.
                dH = dH + EvaluateExpression(m_strOverDimH, dH, m_dblL, m_dblS)
            Case Else

        End Select
        Select Case m_iIDOverDimL
            Case 0
                'Scelta di tipo valore
                dL = (m_dblL + EvaluateExpression(m_strOverDimL, m_dblH, m_dblL, m_dblS))
            Case 1
                'Scelta di tipo percentuale
                dL = (m_dblL + (m_dblL * EvaluateExpression(m_strOverDimL, m_dblH, m_dblL, m_dblS) / 100))
            Case 2
                'Scelta di tutta la lunghezza
                dL = (m_dblL + EvaluateExpression(m_strOverDimL, m_dblH, m_dblL, m_dblS))
            Case Else

        End Select
        Select Case m_iIDOverDimS
            Case 0
                'Scelta di tipo valore
                dS = (m_dblS + EvaluateExpression(m_strOverDimS, m_dblH, m_dblL, m_dblS))
            Case 1
                'Scelta di tipo percentuale
                dS = (m_dblS + (m_dblS * EvaluateExpression(m_strOverDimS, m_dblH, m_dblL, m_dblS) / 100))
            Case 2
                'Scelta di tutto lo spessore
                dS = (m_dblS + EvaluateExpression(m_strOverDimS, m_dblH, m_dblL, m_dblS))
            Case Else

        End Select
        getMisuraSezionataOfPanel = True
    End Function

#End Region

#Region "Evidenziazione dinamica per la distinta base del pannello stesso"
    Public Sub HilightSelectedCover(ByVal lID As Integer)
        ' A negative ID hides the highlight by suppressing the temporary assembly; other IDs index
        ' m_cCovers directly.
        If lID < 0 Then
            If Not m_objTmpAssembly Is Nothing Then
                m_objTmpAssembly.Suppressed = True
                m_objTmpAssembly.Page.Update()
            End If
        Else
            HilightSelectedFace(m_cCovers(lID).BodyFaceID)
        End If
    End Sub

    Public Sub HilightSelectedBorder(ByVal lID As Integer)
        ' A negative ID hides the highlight; other IDs index m_cBorders directly.
        If lID < 0 Then
            If Not m_objTmpAssembly Is Nothing Then
                m_objTmpAssembly.Suppressed = True
                m_objTmpAssembly.Page.Update()
            End If
        Else
            HilightSelectedEdge(m_cBorders(lID).BodyFaceID, m_cBorders(lID).BodyEdgeID)
        End If
    End Sub
#End Region

#Region "Routine per definire se uno shape è di tipo pannello"
    Public Function IsShapeAPanel(ByVal objShape As Object) As Boolean
        Return Utils.IsShapeAPanel(objShape)
    End Function

    Public Function IsShapeAngPanel(ByVal objShape As Object) As Boolean

        'Se pannello angolare il compound ha la variabile Type con valore "AngularPanel"
        If objShape.Type = IronCADCOMInterop.EyeShapeTypes.triCompoundShape Then
            If (objShape.Components(EyeShapeComponentTypes.triVariable).Count > 0) Then
                Dim objPC As Object
                objPC = objShape.Components(EyeShapeComponentTypes.triVariable).Item(1)
                If (objPC.Variable(EyeVariableComponentVariables.triName, 2).Value = "AngularPanel") Then
                    Return True
                Else
                End If
            Else
            End If
        Else
        End If

    End Function

#End Region

    Public Function GetPanelOrientation(ByVal objPart As Object) As Integer
        Dim rotX As Double, rotY As Double, rotZ As Double, rotAngle As Double

        Call GetShapeRotation(objPart, rotX, rotY, rotZ, rotAngle)
        ' Rounding to whole numbers lets small floating errors still match the cases below.
        rotX = Round(rotX)
        rotY = Round(rotY)
        rotZ = Round(rotZ)
        rotAngle = Round(rotAngle)
        ' -1 is returned when no case matches.
        GetPanelOrientation = -1
        If rotX = 0 And rotY = 0 And rotZ = 0 And rotAngle = 0 Then
            'TOP Z=0
            GetPanelOrientation = 0
        ElseIf rotX = 0 And rotY = 0 And rotZ = -1 And rotAngle = 90 Then
            'SINISTRA [Pannello principale]--AXONOMETRICA          
            GetPanelOrientation = 1
        ElseIf rotX = 0 And rotY = 1 And rotZ = 0 And rotAngle = 90 Then
            'DESTRA
            GetPanelOrientation = 2
        ElseIf rotX = 0 And rotY = 1 And rotZ = 0 And rotAngle <> 0 Then
            'RETRO
            GetPanelOrientation = 3
        End If
    End Function

    Public Function GetDimensionalValue_S(ByVal objShapePanel As Object) As Double
        Dim objPC As Object
        Dim iCounter As Integer
        Dim lParIndex As Long
        Dim objShapeWithSpecialParameter As Object

        ' For a compound, the parameter is read from the first shape of its first history
        ' component.
        If objShapePanel.Type = IronCADCOMInterop.EyeShapeTypes.triCompoundShape Then
            objShapeWithSpecialParameter = objShapePanel.Components(EyeShapeComponentTypes.triHistory).Item(1).Shapes.Item(1)
        Else
            objShapeWithSpecialParameter = objShapePanel
        End If
        If objShapeWithSpecialParameter.Components(EyeShapeComponentTypes.triParameters).Count > 0 Then

            objPC = objShapeWithSpecialParameter.Components(EyeShapeComponentTypes.triParameters).Item(1)
            If Not (objPC Is Nothing) Then
                ' Parameter positions run from 1; the first parameter named "S" wins.
                For iCounter = 1 To objPC.NumberOfParameters
                    lParIndex = objPC.GetParameterAt(iCounter)

                    If objPC.ParameterName(lParIndex) = "S" Then
                        ' Rounded to 6 decimals; 0 is returned when no "S" parameter is found.
                        GetDimensionalValue_S = Round(objPC.ParameterValue(lParIndex), 6)
                        Exit For
                    End If
                Next
            End If
        Else
        End If
    End Function

#Region "Funzione di Update"

#End Region

End Class
