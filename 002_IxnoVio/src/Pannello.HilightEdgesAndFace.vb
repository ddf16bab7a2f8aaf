' Draws temporary arrow markers in a scratch assembly to highlight one face of the panel part held
' in m_cIZPanelElm, either with markers on its edges or with a single marker on the face. Both
' methods first check the face id against the body's face list and create m_objTmpAssembly from
' m_objPartPanel if it does not exist yet. Each arrow is placed by a matrix that turns the +Z axis
' at the origin onto the face normal at a chosen point, composed with the panel's
' sizebox-to-parent transform. The arrows are the shapes of the first group component of that
' assembly: the edge method reuses them by 1-based position and deletes any surplus, while the
' face method removes them all and creates one fresh arrow.
Imports interop.ICApiIronCAD
Partial Public Class Pannello

#Region "Proprieta Pubbliche"

#Region "Modifiche 06-14-2017 (Private Variables)"


#End Region


#End Region

    ''' <summary>
    ''' Places one arrow at the face midpoint. Then, for each nonzero edge of the face, it places
    ''' arrows at the edge start (green), the optional midpoint (magenta) and the end (red), all
    ''' pointing along the face normal rather than along the edge. The arrow count is 1 plus 2 or 3
    ''' per edge: a face with 4 edges gives 9 arrows when bMarkMidPoint is False and 13 when True. A
    ''' zero or negative index, or an id the body does not contain, leaves the scene untouched.
    ''' </summary>
    Private Sub HilightSelectedEdges(ByVal iIndexFace As Long, ByVal bMarkMidPoint As Boolean)
        If iIndexFace > 0 Then
            Dim cIZPart As IZPart
            Dim cIZBody As IZBody
            Dim cIZBodyFace As IZBodyFace
            Dim cIZBodyEdge As IZBodyEdge


            cIZPart = m_cIZPanelElm
            cIZBody = cIZPart.GetBody(True)
            ' The same body object is assigned to both the face and the edge interfaces, so face
            ' and edge geometry are queried from one body.
            cIZBodyFace = cIZBody
            cIZBodyEdge = cIZBody
            Dim varFacesID
            Dim iFace_ID As Long = 0
            varFacesID = cIZBody.GetFaceIds()
            ' Scans every face id. iFace_ID stays 0 unless iIndexFace is found, and that is how an
            ' index not belonging to this body is rejected.
            For i As Integer = 0 To UBound(varFacesID)
                If varFacesID(i) = iIndexFace Then
                    iFace_ID = iIndexFace
                End If
            Next
            If iFace_ID = 0 Then Exit Sub

            ' The scratch assembly is shared with HilightSelectedFace and kept across calls. It is
            ' created only on first use, and nothing is drawn if creation fails.
            If m_objTmpAssembly Is Nothing Then
                m_objTmpAssembly = GenShapes.CreateTMPAssembly(m_objPartPanel)
            End If

            If m_objTmpAssembly Is Nothing Then
                Exit Sub
            End If
            'UnSuppress the TMP assembly to dislay the Arrows for Edges in case if TMP assembly was suppressed by hiding last Arrow
            m_objTmpAssembly.Suppressed = False
            Dim objParentShape As New ICAOCommon.ICShape
            objParentShape.Shape = m_objPartPanel
            ' Transform from the panel's sizebox space to its parent. Each arrow's local placement
            ' is multiplied by it so the arrows land where the panel actually sits.
            Dim cICMatrix As ICAOCommon.ICMatrix4d = objParentShape.SizeboxToParentTransform
            Dim cIC1 As New ICAOCommon.ICVector4d
            Dim cIC2 As New ICAOCommon.ICVector4d
            Dim cIC3 As New ICAOCommon.ICVector4d
            Dim cICM As New ICAOCommon.ICMatrix4d
            Dim cICTrans As New ICAOCommon.ICVector4d
            Dim cMathPoint As ZMathPoint = Nothing
            Dim cMathVector As ZMathVector = Nothing
            Dim ObjArrow
            Dim iIndexArrowShape As Integer
            ' Arrow size scales with m_dblS. For example, m_dblS = 5 gives a length of 20 and a
            ' second size argument of 10.
            Dim iLength As Double = m_dblS * 4
            Dim cMathMidPoint As ZMathPoint = Nothing
            Dim cMathMidVector As ZMathVector = Nothing
            cIZBodyFace.GetFaceMidInfo(iFace_ID, cMathMidPoint, cMathMidVector)
            Dim varEdgesID = cIZBodyFace.GetFaceEdgeIds(iFace_ID)
            ' iIndexArrowShape is the 1-based position, in the group's Shapes collection, of the
            ' arrow being placed. Slot 1 holds the face-midpoint arrow.
            iIndexArrowShape = 1
            ' Reuses the shape already in this slot. Otherwise it builds a new arrow when the
            ' group is empty, or copies slot 1 so the new arrow has the same geometry.
            If Not m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count >= iIndexArrowShape Then
                If m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count = 0 Then
                    ObjArrow = GenShapes.CreatePreviewArrowShape(m_objTmpAssembly, iLength, iLength / 2)
                    ObjArrow.Name = "TMPPreview-Element"
                    setPartColor(ObjArrow, RGB(255, 0, 255))
                Else
                    ObjArrow = m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(1).Copy(0)
                End If
            Else
                ObjArrow = m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(iIndexArrowShape)
            End If

            cIC2.SetPosition(0, 0, 0)
            cIC3.SetPosition(0, 0, 1)
            cICTrans.SetPosition(cMathMidVector.X, cMathMidVector.Y, cMathMidVector.Z)
            ' Midpoint coordinates are scaled by 1000 before being used as a position; every edge
            ' point below gets the same factor.
            cIC1.SetPosition(cMathMidPoint.X * 1000, cMathMidPoint.Y * 1000, cMathMidPoint.Z * 1000)
            ' Maps the unit +Z axis at the origin onto the face normal at the point, sets the
            ' translation to that point, then composes with the panel transform. The axis, angle
            ' and translation read back are the values the shape setters take.
            cICM.SetRotationFromPtAndVecToPtAndVec(cIC2, cIC3, cIC1, cICTrans)
            cICM.SetTranslation(cIC1.X, cIC1.Y, cIC1.Z)
            cICM.MultiplySelfByMatrix(cICMatrix)
            Dim fAngle, fAxisX, fAxisY, fAxisZ As Double
            cICM.GetAxisAndAngle(fAngle, fAxisX, fAxisY, fAxisZ)
            Dim dX, dY, dZ As Double
            cICM.GetTranslation(dX, dY, dZ)
            If Not ObjArrow Is Nothing Then
                SetShapePosition(ObjArrow, dX, dY, dZ)
                SetShapeRotation(ObjArrow, fAngle, fAxisX, fAxisY, fAxisZ)
                ObjArrow.Update()
            End If

            'Disegna Area Frecce Spalmate sui Lati della Faccia
            For i = 0 To UBound(varEdgesID)
                If varEdgesID(i) <> 0 Then
                    Dim iEdgeID As Long = varEdgesID(i)
                    ' ii selects the point on the edge: 1 is the start, 2 the midpoint and 3 the
                    ' end.
                    For ii = 1 To 3 Step 1

                        'Ottimizzazione in modo da visualizzare solo le frecce che contorno
                        'ma non quelle al centro
                        If bMarkMidPoint = False And ii = 2 Then Continue For

                        'Cerca Arrow TMP Pronta
                        iIndexArrowShape += 1
                        ' Same slot reuse as for the face arrow. Slots past the current count are
                        ' filled by copying slot 1.
                        If Not m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count >= iIndexArrowShape Then
                            'Crea Arrow TMP
                            If m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count = 0 Then
                                ObjArrow = GenShapes.CreatePreviewArrowShape(m_objTmpAssembly, iLength, iLength / 2)
                                ObjArrow.Name = "TMPPreview-Element"
                                setPartColor(ObjArrow, RGB(255, 0, 255))
                            Else
                                ObjArrow = m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(1).Copy(0)
                            End If
                        Else
                            ObjArrow = m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(iIndexArrowShape)
                        End If


                        ' Any failure while querying edge geometry or moving an arrow ends the
                        ' whole method. Arrows already placed stay where they are, and the surplus
                        ' deletion below is skipped.
                        Try
                            'Posiziona Freccia Edge TMP

                            Dim _iColor As Long = RGB(255, 0, 255)
                            ' Only the point from each edge query is used. The arrow direction
                            ' still comes from the face normal cMathMidVector, so every edge arrow
                            ' stands perpendicular to the face.
                            Select Case ii
                                Case 1 'Start Point
                                    cIZBodyEdge.GetEdgeStartInfo(iEdgeID, cMathPoint, cMathVector)
                                    _iColor = RGB(0, 255, 0)
                                Case 2 'Mid Point
                                    cIZBodyEdge.GetEdgeMidInfo(iEdgeID, cMathPoint, cMathVector)

                                Case 3 'End Point
                                    cIZBodyEdge.GetEdgeEndInfo(iEdgeID, cMathPoint, cMathVector)
                                    _iColor = RGB(255, 0, 0)


                            End Select

                            'Setto la posizione della freccia in base ai punti sopraindicati
                            'Origine
                            cIC2.SetPosition(0, 0, 0)

                            cIC3.SetPosition(0, 0, 1)

                            'Export Square Node Vector Orientation
                            cICTrans.SetPosition(cMathMidVector.X, cMathMidVector.Y, cMathMidVector.Z)

                            'Posizione Center of Square Node Mesh
                            cIC1.SetPosition(cMathPoint.X * 1000, cMathPoint.Y * 1000, cMathPoint.Z * 1000)
                            cICM.SetRotationFromPtAndVecToPtAndVec(cIC2, cIC3, cIC1, cICTrans)
                            cICM.SetTranslation(cIC1.X, cIC1.Y, cIC1.Z)
                            cICM.MultiplySelfByMatrix(cICMatrix)
                            cICM.GetAxisAndAngle(fAngle, fAxisX, fAxisY, fAxisZ)
                            cICM.GetTranslation(dX, dY, dZ)
                            If Not ObjArrow Is Nothing Then
                                ObjArrow.unlink()
                                SetShapePosition(ObjArrow, dX, dY, dZ)
                                SetShapeRotation(ObjArrow, fAngle, fAxisX, fAxisY, fAxisZ)
                                setPartColor(ObjArrow, _iColor)

                                ObjArrow.Update()
                            End If

                        Catch ex As Exception
                            Exit Sub
                        End Try

                    Next
                End If
            Next

            'Delete last arrow in TMP assembly if exists
            Dim _SceneUtil As New ICAOCommon.SceneUtils
            ' Shapes past the last slot used by this call are left over from an earlier call with
            ' more edges or midpoints. They are deleted from the highest index down, so the lower
            ' indices stay valid during removal. For example, with 13 shapes present and 9 used,
            ' items 13, 12, 11 and 10 are deleted.
            If m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count > iIndexArrowShape Then
                For j As Integer = m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count To iIndexArrowShape + 1 Step -1
                    _SceneUtil.DeleteShape(m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(j))
                Next
                ' The page is refreshed only when something was deleted.
                m_objTmpAssembly.Page.Update()
            End If
            _SceneUtil = Nothing

            'Elimino Variabili Oggetto
            cIC1 = Nothing
            cIC2 = Nothing
            cIC3 = Nothing
            cICM = Nothing
            cICMatrix = Nothing
            cICTrans = Nothing
            objParentShape = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Shows a single magenta arrow at the face midpoint, along its normal, after deleting every
    ''' arrow in the scratch group, so any edge markers from HilightSelectedEdges disappear. Its
    ''' length is m_dblH / 4: for example, m_dblH = 100 gives 25, with a second size of 12.5. The
    ''' face check and assembly set-up follow the same rules as in HilightSelectedEdges.
    ''' </summary>
    Private Sub HilightSelectedFace(ByVal iIndexFace As Long)
        If iIndexFace > 0 Then
            Dim cIZPart As IZPart
            Dim cIZBody As IZBody
            Dim cIZBodyFace As IZBodyFace
            Dim cIZBodyEdge As IZBodyEdge

            cIZPart = m_cIZPanelElm
            cIZBody = cIZPart.GetBody(True)
            cIZBodyFace = cIZBody
            cIZBodyEdge = cIZBody
            Dim varFacesID
            Dim iFace_ID As Long = 0
            varFacesID = cIZBody.GetFaceIds()
            For i As Integer = 0 To UBound(varFacesID)
                If varFacesID(i) = iIndexFace Then
                    iFace_ID = iIndexFace
                End If
            Next
            If iFace_ID = 0 Then Exit Sub

            If m_objTmpAssembly Is Nothing Then
                m_objTmpAssembly = GenShapes.CreateTMPAssembly(m_objPartPanel)
            End If

            If m_objTmpAssembly Is Nothing Then
                Exit Sub
            End If
            'UnSuppress the TMP assembly to dislay the Arrows for Edges in case if TMP assembly was suppressed by hiding last Arrow
            m_objTmpAssembly.Suppressed = False
            Dim objParentShape As New ICAOCommon.ICShape
            objParentShape.Shape = m_objPartPanel
            Dim cICMatrix As ICAOCommon.ICMatrix4d = objParentShape.SizeboxToParentTransform
            Dim cIC1 As New ICAOCommon.ICVector4d
            Dim cIC2 As New ICAOCommon.ICVector4d
            Dim cIC3 As New ICAOCommon.ICVector4d
            Dim cICM As New ICAOCommon.ICMatrix4d
            Dim cICTrans As New ICAOCommon.ICVector4d
            Dim cMathPoint As ZMathPoint = Nothing
            Dim cMathVector As ZMathVector = Nothing
            Dim ObjArrow
            Dim cMathMidPoint As ZMathPoint = Nothing
            Dim cMathMidVector As ZMathVector = Nothing
            Dim iLength As Double = m_dblH / 4
            cIZBodyFace.GetFaceMidInfo(iFace_ID, cMathMidPoint, cMathMidVector)

            Dim varEdgesID = cIZBodyFace.GetFaceEdgeIds(iFace_ID)
            If m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count > 0 Then

                Dim ishapeCount = m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count
                ' Deletes from the last index to the first so that removing a shape does not shift
                ' the ones still to be visited.
                For i As Integer = ishapeCount To 1 Step -1
                    ObjArrow = m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(i)
                    Dim _SceneUtil As New ICAOCommon.SceneUtils
                    _SceneUtil.DeleteShape(ObjArrow)
                Next
            End If

            'Crea Arrow TMP
            ObjArrow = GenShapes.CreatePreviewArrowShape(m_objTmpAssembly, iLength, iLength / 2)
            ' A new arrow is always built here instead of reused, because the group was just
            ' emptied.
            ObjArrow.Name = "TMPPreview-Element"
            setPartColor(ObjArrow, RGB(255, 0, 255))

            cIC2.SetPosition(0, 0, 0)
            cIC3.SetPosition(0, 0, 1)
            ' Same placement as the face arrow in HilightSelectedEdges: +Z at the origin is mapped
            ' onto the normal at the midpoint scaled by 1000, then composed with the panel
            ' transform.
            cICTrans.SetPosition(cMathMidVector.X, cMathMidVector.Y, cMathMidVector.Z)
            cIC1.SetPosition(cMathMidPoint.X * 1000, cMathMidPoint.Y * 1000, cMathMidPoint.Z * 1000)
            cICM.SetRotationFromPtAndVecToPtAndVec(cIC2, cIC3, cIC1, cICTrans)
            cICM.SetTranslation(cIC1.X, cIC1.Y, cIC1.Z)
            cICM.MultiplySelfByMatrix(cICMatrix)
            Dim fAngle, fAxisX, fAxisY, fAxisZ As Double
            cICM.GetAxisAndAngle(fAngle, fAxisX, fAxisY, fAxisZ)
            Dim dX, dY, dZ As Double
            cICM.GetTranslation(dX, dY, dZ)
            If Not ObjArrow Is Nothing Then
                SetShapePosition(ObjArrow, dX, dY, dZ)
                SetShapeRotation(ObjArrow, fAngle, fAxisX, fAxisY, fAxisZ)
                ObjArrow.Update()
            End If

            cIC1 = Nothing
            cIC2 = Nothing
            cIC3 = Nothing
            cICM = Nothing
            cICMatrix = Nothing
            cICTrans = Nothing
            objParentShape = Nothing
        End If
    End Sub

End Class
