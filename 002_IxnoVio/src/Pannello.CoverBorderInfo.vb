' Keeps a panel part's shape and its BOM data in step with the panel settings held in this class.
' Switching section mode unlocks and resizes the shape's size box, rebinds the L and H parameters
' and rebuilds the flat profile. It then refreshes panel data, covers, borders and face colours.
' Border and cover lists are rebuilt from the part body by probing border indices 1 to 20, and the
' border edge IDs are checked against the body's edges; a failed check triggers a full reread.
' Description, part number, material, density and finish are then pushed to the part, and a
' failing step is skipped without stopping the rest.
Imports IxnoVio.Costanti
Imports IxnoVio.Finestre
Imports IxnoVio.GlobalSubs
Imports System.Runtime.InteropServices
Imports IxnoVio.Utils
Imports IxnoVio.GenShapes
Imports System.Windows.Forms
Imports GARDENIAConfiguration = IxnoVio.Configurazione.GARDENIAConfiguration
Imports interop.ICApiIronCAD
Imports IronCADCOMInterop


Partial Public Class Pannello


    ''' <summary>
    ''' Reorients the panel between flat mode and section mode (m_bPanelBySection). In flat mode the
    ''' size box gets length S, width H and height L with rotation zeroed. In section mode it gets
    ''' length L, width H and height S, with SetShapeRotation(0, -1, 0, 90). Both branches flip the
    ''' extrude direction: flat mode before sizing, section mode after the flat profile is built.
    ''' </summary>
    Private Sub UpdateIShapeSectionMode()

        Dim objSB As Object, bDeleteHandles As Boolean

        bDeleteHandles = False
        objSB = m_objShapePanel.Components(EyeShapeComponentTypes.triSizeBox).Item(1)
        ' bDeleteHandles is True only when all three handle groups are already hidden on entry.
        If objSB.Variable(EyeSizeboxComponentVariables.triHideHeightHandles).Value = 1 _
        And objSB.Variable(EyeSizeboxComponentVariables.triHideLengthHandles).Value = 1 And _
        objSB.Variable(EyeSizeboxComponentVariables.triHideWidthHandles).Value = 1 Then bDeleteHandles = True

        ' Size and rotation variables are unlocked before the new sizes and rotation are written
        ' below.
        objSB.Variable(EyeSizeboxComponentVariables.triLength).Lock = False
        objSB.Variable(EyeSizeboxComponentVariables.triWidth).Lock = False
        objSB.Variable(EyeSizeboxComponentVariables.triHeight).Lock = False

        Dim objShapePos As Object
        objShapePos = m_objShapePanel.Components(EyeShapeComponentTypes.triPosition).Item(1)
        objShapePos.Variable(EyePositionAndAnchorComponentVariables.triRotAngle).Lock = False
        objShapePos.Variable(EyePositionAndAnchorComponentVariables.triRotX).Lock = False
        objShapePos.Variable(EyePositionAndAnchorComponentVariables.triRotY).Lock = False
        objShapePos.Variable(EyePositionAndAnchorComponentVariables.triRotZ).Lock = False


        ' All handles are hidden here; each branch then re-shows only the handles whose L or H
        ' parameter turns out to be bound to the size box.
        objSB.Variable(EyeSizeboxComponentVariables.triHideHeightHandles).Value = 1
        objSB.Variable(EyeSizeboxComponentVariables.triHideLengthHandles).Value = 1
        objSB.Variable(EyeSizeboxComponentVariables.triHideWidthHandles).Value = 1


        If m_bPanelBySection = False Then
            Dim IZPanelElm As IZElement
            IZPanelElm = XformShapeToIZElement(m_objShapePanel)

            If IZPanelElm IsNot Nothing Then
                Dim IZExtrude As IZExtrudeFeature
                IZExtrude = CType(IZPanelElm, IZExtrudeFeature)
                IZExtrude.FlipExtrudeDirection()
            End If

            SetShapeRotation(m_objShapePanel, 0, 0, 0, 0)
            objSB.Variable(EyeSizeboxComponentVariables.triLength).value = m_dblS
            objSB.Variable(EyeSizeboxComponentVariables.triWidth).value = m_dblH
            objSB.Variable(EyeSizeboxComponentVariables.triHeight).value = m_dblL

            Dim strSBName As String

            strSBName = ""
            ' GetParamInShape fills strSBName with what the L parameter is bound to; when that is
            ' the size box, L is rebound to its Height, matching the triHeight value set above in
            ' flat mode.
            GetParamInShape(m_objShapePanel, "L", Nothing, strSBName)
            If strSBName.StartsWith("Sizebox") Then
                SetLengthParamInShape(m_objShapePanel, "L", 0, "Sizebox\Height")
                objSB.Variable(EyeSizeboxComponentVariables.triDisplayType).Value = EyeSizeboxDisplayTypes.triBoxAndHandles
                objSB.Variable(EyeSizeboxComponentVariables.triHideHeightHandles).Value = 0
            End If

            strSBName = ""
            GetParamInShape(m_objShapePanel, "H", Nothing, strSBName)
            If strSBName.StartsWith("Sizebox") Then
                SetLengthParamInShape(m_objShapePanel, "H", 0, "Sizebox\Width")
                objSB.Variable(EyeSizeboxComponentVariables.triDisplayType).Value = EyeSizeboxDisplayTypes.triBoxAndHandles
                objSB.Variable(EyeSizeboxComponentVariables.triHideWidthHandles).Value = 0
            End If

            ' The flat profile is built from H and S here, against H and L in section mode.
            createPanelFlatProfile(m_objShapePanel, m_dblH, m_dblS)
        Else

            SetShapeRotation(m_objShapePanel, 0, -1, 0, 90)
            objSB.Variable(EyeSizeboxComponentVariables.triLength).value = m_dblL
            objSB.Variable(EyeSizeboxComponentVariables.triWidth).value = m_dblH
            objSB.Variable(EyeSizeboxComponentVariables.triHeight).value = m_dblS

            Dim strSBName As String

            strSBName = ""
            GetParamInShape(m_objShapePanel, "L", Nothing, strSBName)
            If strSBName.StartsWith("Sizebox") Then
                ' In section mode L becomes the size box Length, matching the triLength value set
                ' above.
                SetLengthParamInShape(m_objShapePanel, "L", 0, "Sizebox\Length")
                objSB.Variable(EyeSizeboxComponentVariables.triDisplayType).Value = EyeSizeboxDisplayTypes.triBoxAndHandles
                objSB.Variable(EyeSizeboxComponentVariables.triHideLengthHandles).Value = 0
            End If

            strSBName = ""
            GetParamInShape(m_objShapePanel, "H", Nothing, strSBName)
            If strSBName.StartsWith("Sizebox") Then
                SetLengthParamInShape(m_objShapePanel, "H", 0, "Sizebox\Width")
                objSB.Variable(EyeSizeboxComponentVariables.triDisplayType).Value = EyeSizeboxDisplayTypes.triBoxAndHandles
                objSB.Variable(EyeSizeboxComponentVariables.triHideWidthHandles).Value = 0
            End If


            createPanelFlatProfile(m_objShapePanel, m_dblH, m_dblL)
            Dim objIZPanelElm As IZElement
            objIZPanelElm = XformShapeToIZElement(m_objShapePanel)

            If objIZPanelElm IsNot Nothing Then
                Dim objIZExtrudeFeature As IZExtrudeFeature
                objIZExtrudeFeature = CType(objIZPanelElm, IZExtrudeFeature)
                objIZExtrudeFeature.FlipExtrudeDirection()
            End If

        End If

        ' Once the geometry is set, panel data and properties are written, the part is updated,
        ' and the cover and border lists are repopulated against the new body.
        SetPanelData()
        SetPanelIShapeProperty()

        If bDeleteHandles Then

        End If
        m_objPartPanel.Update()

        populateCovers()
        populateBorders()
        resetColorOfFaces()

    End Sub

    ''' <summary>
    ''' Rebuilds the border list from the current part body. Returns True when the stored border
    ''' reference or any border edge ID no longer fits the body; the cover and border info is then
    ''' reread via GetPanelCoverBorderInfo(False) and repopulated. Otherwise only the two covers are
    ''' recreated and the result is False.
    ''' </summary>
    Public Function GetCoverBordersForBOM() As Boolean

        Dim IZPart As IZPart
        IZPart = CType(m_cIZPanelElm, IZPart)
        m_cIZBody = IZPart.GetBody(True)
        Dim i As Integer

        'init the borders
        ReDim m_cBorders(0)
        ' Border numbers 1 to 20 are probed and each valid one is appended. ReDim Preserve grows
        ' the array by one and stores into the old last slot, so the array always ends with one
        ' empty slot: starting at length 1, the first valid border lands in index 0 and the length
        ' becomes 2.
        For i = 1 To 20
            Dim BorderItem As Border

            BorderItem = New Border(Me, i)
            If BorderItem.AreSettingsValid Then
                Dim l As Integer
                l = m_cBorders.Length
                ReDim Preserve m_cBorders(l)
                m_cBorders(l - 1) = BorderItem

            End If
        Next i

        ' The bound used for m_iBorderRef includes the trailing empty slot; with 3 valid borders
        ' the length is 4, so only a reference of 4 or more triggers the reread.
        If m_iBorderRef > m_cBorders.Length - 1 Or Not CheckBorders() Then
            GetPanelCoverBorderInfo(False)
            populateCovers()
            populateBorders()
            Return True
        Else
            'init covers
            m_cCovers(0) = Nothing
            m_cCovers(1) = Nothing
            m_cCovers(0) = New Cover(Me, 0)
            m_cCovers(1) = New Cover(Me, 1)
            Return False
        End If

    End Function

    ''' <summary>
    ''' Probes each border's BodyEdgeID by indexing the body as IZBodyEdge. The looked-up value is
    ''' discarded; only whether a lookup throws matters, and the first exception gives False.
    ''' Nothing entries, such as the trailing slot, are skipped.
    ''' </summary>
    Private Function CheckBorders() As Boolean

        Try

            Dim IZBodyEdge As IZBodyEdge
            IZBodyEdge = CType(m_cIZBody, IZBodyEdge)

            Dim iIdx As Integer
            For iIdx = 0 To m_cBorders.Length - 1
                Dim Border As Border
                Border = m_cBorders(iIdx)
                If Border IsNot Nothing Then
                    Dim interloperCurveType As eZCurve3DType
                    interloperCurveType = IZBodyEdge(CInt(Border.BodyEdgeID))
                End If
            Next
            Return True

        Catch ex As Exception
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Does the same border and cover rebuild as GetCoverBordersForBOM, but with no edge check and
    ''' no reread. If the body cannot be obtained, the error is swallowed and m_cIZBody keeps
    ''' whatever it held before.
    ''' </summary>
    Public Sub GetCoverBordersInfo()

        Dim IZPart As IZPart
        Try
            IZPart = CType(m_cIZPanelElm, IZPart)
            m_cIZBody = IZPart.GetBody(True)
        Catch ex As Exception

        End Try
        Dim i As Integer

        'init the borders
        ReDim m_cBorders(0)
        For i = 1 To 20
            Dim BorderItem As Border
            BorderItem = New Border(Me, i)
            If BorderItem.AreSettingsValid Then
                Dim l As Integer
                l = m_cBorders.Length
                ReDim Preserve m_cBorders(l)
                m_cBorders(l - 1) = BorderItem
            End If
        Next i

        'init covers
        m_cCovers(0) = Nothing
        m_cCovers(1) = Nothing
        m_cCovers(0) = New Cover(Me, 0)
        m_cCovers(1) = New Cover(Me, 1)

    End Sub

    Public Sub UpdatePanelInformations()

        ' Without a part element there is nothing to update, not even the panel data.
        If m_cIZPanelElm Is Nothing Then Exit Sub

        SetPanelData()
        Try

            Dim IZPart As IZPart

            IZPart = CType(m_cIZPanelElm, IZPart)

            ' The description is re-evaluated only when it is automatic and its expression is
            ' non-empty; otherwise the existing BOM description is left as it is.
            If m_bDescrAuto And m_strDescrExpression <> "" Then
                Dim strTmpDescr As String
                strTmpDescr = EvaluateCodeExpression(m_strDescrExpression)
                m_strDescr = strTmpDescr
                IZPart.BOMDescription = m_strDescr
            End If

            ' With m_bCodeLock set, neither the expression nor the GARDENIA_IDCODE property
            ' changes the part number.
            If Not m_bCodeLock Then
                If m_bCodeAuto And m_strCodeExpression <> "" Then
                    Dim strTmpCode As String
                    strTmpCode = EvaluateCodeExpression(m_strCodeExpression)
                    m_strCodice = strTmpCode
                    IZPart.BOMPartNumber = m_strCodice
                End If

                ' Runs after the expression step, so a non-empty GARDENIA_IDCODE replaces the
                ' expression code. m_strCodice takes the property value even when empty, but the
                ' BOM number is only replaced by a non-empty one.
                If m_bCodeAutoMark Then
                    Dim PropMgr As IZCustomPropMgr
                    PropMgr = m_cIZPanelElm.CustomPropMgr(True)
                    Try
                        m_strCodice = PropMgr.GetValueByName("GARDENIA_IDCODE")

                        If m_strCodice <> "" Then

                            IZPart.BOMPartNumber = m_strCodice
                        End If
                    Catch ex As Exception

                    End Try

                End If
            End If

        Catch ex As Exception

        End Try

        SetPanelAttributes()
        SetCustomDataPanel()
        Try
            Dim cIZPartProperty As IZPartProperty
            cIZPartProperty = CType(m_cIZPanelElm, IZPartProperty)


            ' Val reads the leading number of ApiVersion, so the material name is set only from
            ' API version 10 on. Density is written only when positive, so zero or negative values
            ' leave the part's density as it was.
            If Val(m_cIZPanelElm.Application.ApiVersion) >= 10 Then
                cIZPartProperty.SetMaterialName(m_strMaterialType, False)
            End If

            If m_dblDensity > 0 Then
                cIZPartProperty.MassDensity = m_dblDensity
            End If


        Catch ex As Exception

        End Try

        ' Without texture, the finish is reset with an empty texture name, 100 and 0.
        If m_bApplyTexture Then
            SetSurfaceFinishOnPart(m_cIZPanelElm, m_strTexture, m_iTransparency, m_iSensoVena)
        Else
            SetSurfaceFinishOnPart(m_cIZPanelElm, "", 100, 0)
        End If

    End Sub
    ''' <summary>
    ''' Returns True only when the first variable component holds "InsideConfig4" at the name column
    ''' (2), "TopInclined" at the value column (4) and a non-zero number at column 3. A missing
    ''' part, no variable component, or any other name or value gives False.
    ''' </summary>
    Private Function IsTopReversedInConfiguration4(ByVal objPart As Object) As Boolean
        Dim bRet As Boolean

        Const TRIPARAM_NAME_COL As Integer = 2
        Const TRIPARAM_VALUE_COL As Integer = 4
        Const TRIPARAM_REVERSED_COL As Integer = 3

        bRet = False

        If objPart Is Nothing Then
            Return bRet
        End If

        If objPart.Components(EyeShapeComponentTypes.triVariable).Count > 0 Then
            With objPart.Components(EyeShapeComponentTypes.triVariable).Item(1)

                If .Variable(EyeVariableComponentVariables.triName, TRIPARAM_NAME_COL).Value = "InsideConfig4" Then
                    If .Variable(EyeVariableComponentVariables.triName, TRIPARAM_VALUE_COL).Value = "TopInclined" Then
                        If .Variable(EyeVariableComponentVariables.triNumber, TRIPARAM_REVERSED_COL).Value <> 0 Then bRet = True
                    Else
                        'la config4 del parametro config non è "top inclinato"
                    End If
                Else
                    'la config del parametro non è la config4
                End If
            End With
        Else
            'cosa succede?......modello vecchio o sbagliato?
        End If

        Return bRet
    End Function

End Class
