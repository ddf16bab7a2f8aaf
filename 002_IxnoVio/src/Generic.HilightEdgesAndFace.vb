' Draws temporary arrow markers on a selected face of the panel part. The markers are kept in a
' preview assembly that is created on demand under m_objPartPanel and held in m_objTmpAssembly.
' Both methods check the requested face id against the body of m_cIZPanelElm and read the face
' centre and normal. They then place an arrow through the panel's sizebox-to-parent transform.
' HilightSelectedFace clears every preview shape and places one arrow at the face centre, while
' HilightSelectedEdges keeps shape 1 for the face centre, reuses further shapes by position for
' edge start, mid and end markers, and deletes any left over from an earlier call.
Option Strict Off
Option Explicit On

Imports IxnoVio.Utils
Imports JalsarioMain
Imports ICAOCommon
Imports Infragistics.Win.UltraWinEditors
Imports IronCADCOMInterop
Imports interop
Imports interop.ICApiIronCAD

Partial Public Class Generic

    ''' <summary>
    ''' Places a magenta arrow at the face centre and, for each non-zero edge id of the face, arrows
    ''' at the edge start (green), at the edge midpoint (magenta, only when bMarkMidPoint is True)
    ''' and at the edge end (red); the arrow size is four times m_dblS, so m_dblS = 20 gives 80.
    ''' </summary>
    Private Sub HilightSelectedEdges(ByVal iIndexFace As Long, ByVal bMarkMidPoint As Boolean)

        'Evidenzia gli spigoli del profilo selezionanto
        If iIndexFace <= 0 Then Exit Sub

        'Determina la faccia
        Dim cIZPart As ICApiIronCAD.IZPart
        Dim cIZBody As ICApiIronCAD.IZBody
        Dim cIZBodyFace As ICApiIronCAD.IZBodyFace
        Dim cIZBodyEdge As ICApiIronCAD.IZBodyEdge

        cIZPart = m_cIZPanelElm
        cIZBody = cIZPart.GetBody(True)
        ' With Option Strict Off the same body object is assigned to the face and edge interface
        ' variables without an explicit cast, so the conversion is only checked at run time.
        cIZBodyFace = cIZBody
        cIZBodyEdge = cIZBody

        Dim vFacceID As Object
        Dim lngFaceId As Long
        Dim lngLoopIndex As Integer

        ' The loop does not stop at a match; lngFaceId becomes iIndexFace only if the body has
        ' that id and otherwise stays 0, which ends the method at the following check.
        lngFaceId = 0
        vFacceID = cIZBody.GetFaceIds()
        For lngLoopIndex = 0 To UBound(vFacceID)
            If vFacceID(lngLoopIndex) = iIndexFace Then
                lngFaceId = iIndexFace
            End If
        Next

        If lngFaceId = 0 Then Exit Sub

        'Verifica ed eventualmente crea l'assembly contenitore degli elementi temporanei di preview
        If m_objTmpAssembly Is Nothing Then
            ' The preview assembly is created once and kept in the field, so later calls reuse it
            ' and its shapes.
            m_objTmpAssembly = GenShapes.CreateTMPAssembly(m_objPartPanel)
        End If

        ' If the assembly could not be created there is nowhere to put markers, so nothing is
        ' drawn.
        If m_objTmpAssembly Is Nothing Then Exit Sub

        'Lo rende visibile
        m_objTmpAssembly.Suppressed = False

        Dim icSizeBox As ICShape
        Dim icTransParent As ICMatrix4d
        Dim icVector4dTo As ICVector4d
        Dim icVector4dFrom As ICVector4d
        Dim icUnitZVect As ICVector4d
        Dim icTransPosition As ICMatrix4d
        Dim icVVTranslation As ICVector4d
        Dim dblVX As Double
        Dim dblVY As Double
        Dim dblVZ As Double
        Dim dblAngle As Double
        Dim dblT1 As Double
        Dim dblT2 As Double
        Dim dblT3 As Double


        icSizeBox = New ICShape()
        icSizeBox.Shape = m_objPartPanel
        ' Every marker placement is composed with this transform so the arrows sit where the panel
        ' sits in its parent.
        icTransParent = icSizeBox.SizeboxToParentTransform

        icVector4dTo = New ICVector4d()
        icVector4dFrom = New ICVector4d()
        icUnitZVect = New ICVector4d()
        icTransPosition = New ICMatrix4d()
        icVVTranslation = New ICVector4d()

        Dim oMVertex As ZMathPoint
        Dim oMVector As ZMathVector
        oMVertex = Nothing
        oMVector = Nothing

        Dim oMMidPoint As ZMathPoint
        Dim oMMidVect As ZMathVector

        oMMidPoint = Nothing
        oMMidVect = Nothing

        Dim vEdgesId As Object
        Dim lEdgeId As Long
        Dim dblArrowDim As Double
        Dim objTMPShapeArrowPreview As Object
        Dim lngLoopIndexEdge As Integer
        Dim lngShapeIndex As Integer

        dblArrowDim = m_dblS * 4

        'Individua il centro della faccia ed il suo versore
        cIZBodyFace.GetFaceMidInfo(lngFaceId, oMMidPoint, oMMidVect)

        vEdgesId = cIZBodyFace.GetFaceEdgeIds(lngFaceId)

        'Crea un elemento TMP per evidenziare lo spigolo collegato
        lngShapeIndex = 1
        ' Shape 1 of the first group component always marks the face centre: an existing shape 1
        ' is reused, and a new magenta arrow is created only when the group is empty.
        If m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count >= lngShapeIndex Then
            objTMPShapeArrowPreview = m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(lngShapeIndex)
        Else
            If m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count = 0 Then
                objTMPShapeArrowPreview = GenShapes.CreatePreviewArrowShape(m_objTmpAssembly, dblArrowDim, dblArrowDim / 2)
                objTMPShapeArrowPreview.Name = "TMPPreview-Element"
                setPartColor(objTMPShapeArrowPreview, RGB(255, 0, 255))
            Else
                objTMPShapeArrowPreview = m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(1).Copy(0)
            End If
        End If

        'Azzera le traslazioni e rotazioni della parte
        icVector4dFrom.SetPosition(0, 0, 0)
        icUnitZVect.SetPosition(0, 0, 1)

        ' Builds a transform taking the origin with the +Z axis to the face centre with the face
        ' normal, so an arrow built along Z stands on the face; the point is scaled by 1000 first,
        ' so a centre x of 0.25 becomes 250.
        icVVTranslation.SetPosition(oMMidVect.X, oMMidVect.Y, oMMidVect.Z)
        icVector4dTo.SetPosition(oMMidPoint.X * 1000, oMMidPoint.Y * 1000, oMMidPoint.Z * 1000)

        icTransPosition.SetRotationFromPtAndVecToPtAndVec(icVector4dFrom, icUnitZVect, icVector4dTo, icVVTranslation)
        icTransPosition.SetTranslation(icVector4dTo.X, icVector4dTo.Y, icVector4dTo.Z, False)

        ' Composing with the parent transform moves the placement into the panel's parent space;
        ' the result is split into axis-angle and translation because SetShapePosition and
        ' SetShapeRotation take those values.
        icTransPosition.MultiplySelfByMatrix(icTransParent)

        'Definisce la traslazione e rotazione della freccia
        icTransPosition.GetAxisAndAngle(dblVX, dblVY, dblVZ, dblAngle)
        icTransPosition.GetTranslation(dblT1, dblT2, dblT3)

        'Sposta e ruota la freccia ove appropriato
        If objTMPShapeArrowPreview IsNot Nothing Then
            SetShapePosition(objTMPShapeArrowPreview, dblT1, dblT2, dblT3)
            SetShapeRotation(objTMPShapeArrowPreview, dblVX, dblVY, dblVZ, dblAngle)
            objTMPShapeArrowPreview.Update()
        End If

        'Crea delle frecce sugli spigoli
        For lngLoopIndexEdge = 0 To UBound(vEdgesId)
            ' Shape indices grow by one per marker: with four non-zero edges the last index is 1 +
            ' 4 × 2 = 9 when bMarkMidPoint is False and 1 + 4 × 3 = 13 when it is True.
            If vEdgesId(lngLoopIndexEdge) <> 0 Then
                lEdgeId = vEdgesId(lngLoopIndexEdge)
                For lngLoopIndex = 1 To 3
                    ' The empty branch skips the midpoint marker, so no shape index is consumed
                    ' for it.
                    If bMarkMidPoint = False And lngLoopIndex = 2 Then
                    Else
                        lngShapeIndex = lngShapeIndex + 1
                        ' A shape already at this position is reused; otherwise shape 1 is copied,
                        ' or a new arrow is created when the group is empty, so repeated calls
                        ' move existing markers instead of adding new ones.
                        If m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count >= lngShapeIndex Then
                            objTMPShapeArrowPreview = m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(lngShapeIndex)
                        Else
                            If m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count = 0 Then
                                objTMPShapeArrowPreview = GenShapes.CreatePreviewArrowShape(m_objTmpAssembly, dblArrowDim, dblArrowDim / 2)
                                objTMPShapeArrowPreview.Name = "TMPPreview-Element"
                                setPartColor(objTMPShapeArrowPreview, RGB(255, 0, 255))
                            Else
                                objTMPShapeArrowPreview = m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(1).Copy(0)
                            End If
                        End If
                        Try
                            Dim lngColor As Long
                            ' Magenta stays as the colour for the midpoint case, while the start
                            ' and end cases override it.
                            lngColor = RGB(255, 0, 255)
                            Select Case lngLoopIndex
                                Case 1
                                    cIZBodyEdge.GetEdgeStartInfo(lEdgeId, oMVertex, oMVector)
                                    lngColor = RGB(0, 255, 0)
                                Case 2
                                    cIZBodyEdge.GetEdgeMidInfo(lEdgeId, oMVertex, oMVector)
                                Case 3
                                    cIZBodyEdge.GetEdgeEndInfo(lEdgeId, oMVertex, oMVector)
                                    lngColor = RGB(255, 0, 0)
                            End Select
                            'Azzera le traslazioni e rotazioni della parte
                            icVector4dFrom.SetPosition(0, 0, 0)
                            icUnitZVect.SetPosition(0, 0, 1)

                            ' Edge markers are oriented by the face normal rather than the edge's
                            ' own vector, so every edge arrow points the same way as the centre
                            ' arrow and only its position comes from the edge point.
                            icVVTranslation.SetPosition(oMMidVect.X, oMMidVect.Y, oMMidVect.Z)
                            icVector4dTo.SetPosition(oMVertex.X * 1000, oMVertex.Y * 1000, oMVertex.Z * 1000)

                            icTransPosition.SetRotationFromPtAndVecToPtAndVec(icVector4dFrom, icUnitZVect, icVector4dTo, icVVTranslation)
                            icTransPosition.SetTranslation(icVector4dTo.X, icVector4dTo.Y, icVector4dTo.Z, False)

                            icTransPosition.MultiplySelfByMatrix(icTransParent)

                            'Definisce la traslazione e rotazione della freccia
                            icTransPosition.GetAxisAndAngle(dblVX, dblVY, dblVZ, dblAngle)
                            icTransPosition.GetTranslation(dblT1, dblT2, dblT3)

                            'Sposta e ruota la freccia ove appropriato
                            If objTMPShapeArrowPreview IsNot Nothing Then
                                objTMPShapeArrowPreview.unlink()
                                SetShapePosition(objTMPShapeArrowPreview, dblT1, dblT2, dblT3)
                                SetShapeRotation(objTMPShapeArrowPreview, dblVX, dblVY, dblVZ, dblAngle)
                                ' The colour is set every time because a reused or copied shape
                                ' keeps whatever colour it had before.
                                setPartColor(objTMPShapeArrowPreview, lngColor)
                                objTMPShapeArrowPreview.Update()
                            End If
                        Catch ex As Exception
                            ' Any failure while reading an edge or placing its marker ends the
                            ' method at once, keeping the markers placed so far and skipping the
                            ' removal of surplus shapes below.
                            Exit Sub
                        End Try
                    End If
                Next
            End If
        Next
        With New ICAOCommon.SceneUtils()
            ' Removes shapes beyond the last index used, going from the end downward so a deletion
            ' does not shift the indices still to visit; 13 shapes left from a call with midpoints
            ' and 9 needed now deletes shapes 13 to 10.
            If m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count > lngShapeIndex Then
                For lngLoopIndex = m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count To lngShapeIndex + 1 Step -1
                    .DeleteShape(m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(lngLoopIndex))
                Next
                ' The page is redrawn only when shapes were deleted.
                m_objTmpAssembly.Page.Update()
            End If
        End With

        icVector4dTo = Nothing
        icVector4dFrom = Nothing
        icUnitZVect = Nothing
        icTransPosition = Nothing
        icTransParent = Nothing

        icVVTranslation = Nothing

        icSizeBox = Nothing
    End Sub

    ''' <summary>
    ''' Clears every shape in the preview group and places a single magenta arrow at the face centre
    ''' along its normal, sized a quarter of m_dblH, so m_dblH = 400 gives 100.
    ''' </summary>
    Private Sub HilightSelectedFace(ByVal iIndexFace As Long)

        'Evidenzia la faccia selezionata
        If iIndexFace <= 0 Then Exit Sub

        'Determina la faccia
        Dim cIZPart As ICApiIronCAD.IZPart
        Dim cIZBody As ICApiIronCAD.IZBody
        Dim cIZBodyFace As ICApiIronCAD.IZBodyFace
        Dim cIZBodyEdge As ICApiIronCAD.IZBodyEdge

        cIZPart = m_cIZPanelElm
        cIZBody = cIZPart.GetBody(True)
        cIZBodyFace = cIZBody
        cIZBodyEdge = cIZBody

        Dim vFacceID As Object
        Dim lngFaceId As Long
        Dim lngLoopIndex As Integer

        lngFaceId = 0
        vFacceID = cIZBody.GetFaceIds()
        For lngLoopIndex = 0 To UBound(vFacceID)
            ' Same face lookup as in HilightSelectedEdges: lngFaceId stays 0 when the body has no
            ' face with this id, and the method then draws nothing.
            If vFacceID(lngLoopIndex) = iIndexFace Then
                lngFaceId = iIndexFace
            End If
        Next

        If lngFaceId = 0 Then Exit Sub

        'Verifica ed eventualmente crea l'assembly contenitore degli elementi temporanei di preview
        If m_objTmpAssembly Is Nothing Then
            ' Shares the preview assembly with HilightSelectedEdges, so markers left by that
            ' method are removed below.
            m_objTmpAssembly = GenShapes.CreateTMPAssembly(m_objPartPanel)
        End If

        If m_objTmpAssembly Is Nothing Then Exit Sub

        'Lo rende visibile
        m_objTmpAssembly.Suppressed = False

        Dim icSizeBox As ICShape
        Dim icTransParent As ICMatrix4d
        Dim icVector4dTo As ICVector4d
        Dim icVector4dFrom As ICVector4d
        Dim icUnitZVect As ICVector4d
        Dim icTransPosition As ICMatrix4d
        Dim icVVTranslation As ICVector4d
        Dim dblVX As Double
        Dim dblVY As Double
        Dim dblVZ As Double
        Dim dblAngle As Double
        Dim dblT1 As Double
        Dim dblT2 As Double
        Dim dblT3 As Double


        icSizeBox = New ICShape()
        icSizeBox.Shape = m_objPartPanel
        icTransParent = icSizeBox.SizeboxToParentTransform

        icVector4dTo = New ICVector4d()
        icVector4dFrom = New ICVector4d()
        icUnitZVect = New ICVector4d()
        icTransPosition = New ICMatrix4d()
        icVVTranslation = New ICVector4d()

        Dim oMVertex As ZMathPoint
        Dim oMVector As ZMathVector
        oMVertex = Nothing
        oMVector = Nothing

        Dim oMMidPoint As ZMathPoint
        Dim oMMidVect As ZMathVector

        oMMidPoint = Nothing
        oMMidVect = Nothing

        Dim dblArrowDim As Double
        Dim objTMPShapeArrowPreview As Object

        dblArrowDim = m_dblH / 4

        'Individua il centro della faccia ed il suo versore
        cIZBodyFace.GetFaceMidInfo(lngFaceId, oMMidPoint, oMMidVect)

        Dim vEdgesId As Object
        vEdgesId = cIZBodyFace.GetFaceEdgeIds(lngFaceId)

        'Cancella eventuali elementi temporanei di preview creati
        Dim lngLastPreviewShape As Integer
        If m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count > 0 Then
            ' Deletes from the highest index down to 1 so removing a shape does not shift the
            ' indices still to visit, leaving the group empty.
            For lngLastPreviewShape = m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count To 1 Step -1
                objTMPShapeArrowPreview = m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(lngLastPreviewShape)
                Dim objSceneUtils As SceneUtils
                objSceneUtils = New SceneUtils()
                objSceneUtils.DeleteShape(objTMPShapeArrowPreview)
            Next
        End If

        'Crea la freccia di preview al centro della faccia secondo il suo versore
        objTMPShapeArrowPreview = GenShapes.CreatePreviewArrowShape(m_objTmpAssembly, dblArrowDim, dblArrowDim / 2)
        objTMPShapeArrowPreview.Name = "TMPPreview-Element"
        setPartColor(objTMPShapeArrowPreview, RGB(255, 0, 255))

        'Azzera le traslazioni e rotazioni della parte
        icVector4dFrom.SetPosition(0, 0, 0)
        icUnitZVect.SetPosition(0, 0, 1)

        ' Same placement as the face-centre arrow in HilightSelectedEdges: origin and +Z mapped to
        ' the centre scaled by 1000 and the face normal, then composed with the parent transform.
        icVVTranslation.SetPosition(oMMidVect.X, oMMidVect.Y, oMMidVect.Z)
        icVector4dTo.SetPosition(oMMidPoint.X * 1000, oMMidPoint.Y * 1000, oMMidPoint.Z * 1000)

        icTransPosition.SetRotationFromPtAndVecToPtAndVec(icVector4dFrom, icUnitZVect, icVector4dTo, icVVTranslation)
        icTransPosition.SetTranslation(icVector4dTo.X, icVector4dTo.Y, icVector4dTo.Z, False)

        icTransPosition.MultiplySelfByMatrix(icTransParent)

        'Definisce la traslazione e rotazione della freccia
        icTransPosition.GetAxisAndAngle(dblVX, dblVY, dblVZ, dblAngle)
        icTransPosition.GetTranslation(dblT1, dblT2, dblT3)

        'Sposta e ruota la freccia ove appropriato
        If objTMPShapeArrowPreview IsNot Nothing Then
            SetShapePosition(objTMPShapeArrowPreview, dblT1, dblT2, dblT3)
            SetShapeRotation(objTMPShapeArrowPreview, dblVX, dblVY, dblVZ, dblAngle)
            objTMPShapeArrowPreview.Update()
        End If

        icVector4dTo = Nothing
        icVector4dFrom = Nothing
        icUnitZVect = Nothing
        icTransPosition = Nothing
        icTransParent = Nothing

        icVVTranslation = Nothing

        icSizeBox = Nothing

    End Sub

End Class
