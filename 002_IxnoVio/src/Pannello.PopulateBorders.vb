' Builds the panel's list of Border objects from the IronCAD body geometry. On door panels of an
' older version, it first removes the old Border_n attribute sets. It then picks a main face whose
' normal lies along a reference axis: X for plain panels, Y for door assemblies. It walks that
' face's outer edges to the neighbouring side faces and matches each side face to a configured
' Border template by its normal. Each matched or newly filled Border is appended to m_cBorders
' with a running BorderID, and the function reports True once a main face id above zero was found.
Option Strict Off
Option Explicit On

Imports System.Math
Imports ICAOCommon
Imports interop.ICApiIronCAD
Imports IronCADCOMInterop

Partial Public Class Pannello

    ''' <summary>
    ''' Returns False when there is no panel element, when no main face id above zero is found, or
    ''' when any step in the Try block throws, because the exception is swallowed before the result
    ''' is set.
    ''' </summary>
    Private Function populateBorders() As Boolean

        Dim objOuterFaces As Object = Nothing
        Dim objFaces As Object
        Dim objBorderEdgeId As Object
        Dim dAreaTmp As Double = 0
        Dim refPoint As ZMathPoint = Nothing
        Dim NormalVec As ZMathVector = Nothing
        Dim i As Integer
        Dim vecCentr As ICVector4d
        Dim cAttributesManager As IZAttributeMgr
        Dim k As Integer
        Dim cAttributeSetInterface As IZAttributeSet
        Dim E As Exception
        Dim objVariable As Object
        Dim dWindowSizeX As Double
        Dim dWindowSizeY As Double
        Dim dWindowSizeZ As Double

        Dim LenghtValueTmp As Double
        Dim ArrayFaces() As Long
        Dim iCente As Integer
        Dim iLeft As Integer
        Dim iBody As Integer

        Dim iIdChooseFace As Integer


        If m_cIZPanelElm Is Nothing Then Exit Function

        ' Not binds to the comparison before And, so this runs only for door assemblies whose
        ' version is not 2012. Once variable 111 is written and m_iVersion is updated, later calls
        ' skip it.
        If Not m_iVersion = 2012 And m_bPanelAssDoor Then

            cAttributesManager = m_cIZPanelElm.AttributeMgr

            ' Removes the attribute sets Border_1 to Border_20. The first exception ends the loop,
            ' so the higher-numbered sets are left as they are.
            For k = 1 To 20
                cAttributeSetInterface = Nothing
                Try
                    cAttributeSetInterface = cAttributesManager.GetAttributeSet("Border_" & k)
                    If Not cAttributeSetInterface Is Nothing Then
                        cAttributesManager.RemoveAttributeSet("Border_" & k)
                    End If
                Catch ex As Exception
                    E = ex
                    Exit For
                End Try
            Next k

            ' The version is stamped only when the part has a variable component. Without one,
            ' m_iVersion stays unchanged and the cleanup runs again on the next call.
            If m_objPartPanel.Components(EyeShapeComponentTypes.triVariable).Count > 0 Then

                objVariable = m_objPartPanel.Components(EyeShapeComponentTypes.triVariable).Item(1)
                objVariable.Variable(EyeVariableComponentVariables.triNumber, 111).Value = 2012
                m_iVersion = 2012
            End If
        End If

        Try

            Dim zPart As IZPart = m_cIZPanelElm
            m_cIZBody = zPart.GetBody(True)
            Dim zBodyFace As IZBodyFace = m_cIZBody
            Dim zBodyEdge As IZBodyEdge = m_cIZBody
            ' m_cBorders starts with one empty slot. Each append below grows it by one and writes
            ' into the slot before the new last one, so the last slot is always empty.
            ReDim m_cBorders(0)
            Call Utils.GetSizeboxDimension(m_objShapePanel, dWindowSizeX, dWindowSizeY, dWindowSizeZ)

            vecCentr = New ICVector4d
            ' Reference axis used both to pick the main faces and to skip edges further down: X
            ' for plain panels, Y for door assemblies.
            If Not m_bPanelAssDoor Then

                vecCentr.SetPosition(1, 0, 0)
            Else
                vecCentr.SetPosition(0, 1, 0)

            End If


            Dim dHeightFace0 As Double
            'Find all faces
            LenghtValueTmp = 0

            'Step 2 find the panel faces (Canv1 and Canv2 and Canv3)
            objFaces = m_cIZBody.GetFaceIds

            ' Starts with three slots for the main faces and grows when more faces match.
            ReDim ArrayFaces(2)

            refPoint = Nothing
            NormalVec = Nothing

            Dim iCount2 As Integer = 0

            For i = 0 To UBound(objFaces)

                zBodyFace.GetFaceMidInfo(objFaces(i), refPoint, NormalVec)

                ' Only absolute normal components are compared, so a face pointing either way
                ' along the axis matches. For example, with vecCentr (0,1,0) a normal of (0,-1,0)
                ' gives differences 0, 0, 0 and is kept.
                If Abs(Abs(NormalVec.X) - vecCentr.X) <= 0.001 And Abs(Abs(NormalVec.Y) - vecCentr.Y) <= 0.001 And Abs(Abs(NormalVec.Z) - vecCentr.Z) <= 0.001 Then

                    Dim oFace As IZFace

                    oFace = zBodyFace.GetFace(objFaces(i))
                    Dim dArea As Double

                    oFace.GetArea(0.001, dArea, dHeightFace0)
                    dHeightFace0 = dHeightFace0 * 1000


                    ' Grows by one slot only past the third match. For example, the fourth match
                    ' has iCount2 = 3 > 2 and resizes the array to four slots.
                    If iCount2 > UBound(ArrayFaces) Then ReDim Preserve ArrayFaces(iCount2)
                    ArrayFaces(iCount2) = objFaces(i)
                    iCount2 = iCount2 + 1

                    ' Keeps the largest absolute value of the third GetArea output, scaled by
                    ' 1000.
                    If Abs(dHeightFace0) > LenghtValueTmp Then

                        LenghtValueTmp = Abs(dHeightFace0)
                        dAreaTmp = dHeightFace0

                    End If
                End If
            Next

            ' Zero means no face matched the axis. Face index 2 is then taken, which needs at
            ' least three faces. vecCentr is set to the normal left by the last face the loop
            ' examined, not to face 2's normal.
            If ArrayFaces(0) = 0 Then

                Dim oFace As IZFace
                oFace = zBodyFace.GetFace(objFaces(2))
                Dim dArea As Double

                oFace.GetArea(0.001, dArea, dHeightFace0)
                dAreaTmp = dHeightFace0 * 1000
                Call vecCentr.SetPosition(NormalVec.X, NormalVec.Y, NormalVec.Z)
                ArrayFaces(0) = objFaces(2)

            End If

            iLeft = 0
            ' The second main face is used; with fewer than two matches the first one is used.
            iCente = ArrayFaces(1)
            If iCente = 0 Then iCente = ArrayFaces(0)
            ' A face id of zero or less leaves the result False and m_cBorders holding only its
            ' empty slot.
            If iCente > 0 Then

                objOuterFaces = zBodyFace.GetOuterEdgeIds(iCente)

                Dim objFaceTmp0 As Border = Nothing

                'Find the Faces Border of the Panel(iCenter) creation of the border AND search the Id Face that belong to the border
                Dim d_0_1 As ZMathPoint = Nothing
                Dim d_0_2 As ZMathPoint = Nothing
                Dim bordervec As ICAOCommon.ICVector4d = New ICAOCommon.ICVector4d

                Dim iEdgeIds() As Integer
                ' iEdgeIds holds, for each outer edge, the Border template index already taken.
                ' Its zero default never collides with a template, because templates are numbered
                ' 1 to 15.
                ReDim iEdgeIds(objOuterFaces.length)
                For k00 As Integer = 0 To objOuterFaces.length - 1

                    Dim iTempFace As Object = Nothing

                    zBodyEdge.GetEdgeFaceIds(objOuterFaces(k00), iTempFace)

                    Dim iFaceTemp As Integer

                    ' Each outer edge joins the main face to one neighbour, and the id that is not
                    ' iCente is the side face.
                    If iTempFace(0) = iCente Then

                        iFaceTemp = iTempFace(1)
                    Else
                        iFaceTemp = iTempFace(0)
                    End If

                    zBodyFace.GetFaceMidInfo(iFaceTemp, refPoint, NormalVec)

                    bordervec.SetPosition(NormalVec.X, NormalVec.Y, NormalVec.Z)

                    Dim bIsFind As Boolean = False
                    Dim iSearchBorder As Integer

                    ' Tries templates 1 to 15 in order and takes the first valid one whose
                    ' FaceNormal matches the side normal to two decimals and is not yet used by
                    ' another edge. This way, two parallel sides get distinct templates.
                    For iSearchBorder = 1 To 15
                        objFaceTmp0 = New Border(Me, iSearchBorder)
                        If objFaceTmp0.AreSettingsValid Then
                            If Round(NormalVec.X, 2) = Round(objFaceTmp0.FaceNormal.X, 2) And Round(NormalVec.Y, 2) = Round(objFaceTmp0.FaceNormal.Y, 2) And Round(NormalVec.Z, 2) = Round(objFaceTmp0.FaceNormal.Z, 2) Then
                                Dim iNumSB As Integer
                                iNumSB = Array.IndexOf(iEdgeIds, iSearchBorder)
                                If iNumSB < 0 Then
                                    iEdgeIds(k00) = iSearchBorder
                                    objFaceTmp0.BodyFaceID = iFaceTemp
                                    bIsFind = True
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    If bIsFind Then

                        Dim dLenght As Double = 0.0

                        'Find the Edge of the Face

                        objBorderEdgeId = zBodyFace.GetOuterEdgeIds(objFaceTmp0.BodyFaceID)

                        Dim idId As Integer

                        Dim dLenghtTmp As Double

                        ' Picks the longest edge of the side face, ignoring edges whose start and
                        ' end directions both run along the reference axis in either sense.
                        For idId = 0 To UBound(objBorderEdgeId)

                            Dim d_0_1_0 As ZMathVector = Nothing
                            Dim d_0_2_0 As ZMathVector = Nothing

                            zBodyEdge.GetEdgeStartInfo(objBorderEdgeId(idId), d_0_1, d_0_1_0)
                            zBodyEdge.GetEdgeEndInfo(objBorderEdgeId(idId), d_0_2, d_0_2_0)

                            If Abs(Round(d_0_1_0.X, 2)) = Abs(Round(vecCentr.X, 2)) And Abs(Round(d_0_1_0.Y, 2)) = Abs(Round(vecCentr.Y, 2)) And Abs(Round(d_0_1_0.Z, 2)) = Abs(Round(vecCentr.Z, 2)) And Abs(Round(d_0_2_0.X, 2)) = Abs(Round(vecCentr.X, 2)) And Abs(Round(d_0_2_0.Y, 2)) = Abs(Round(vecCentr.Y, 2)) And Abs(Round(d_0_2_0.Z, 2)) = Abs(Round(vecCentr.Z, 2)) Then
                                Continue For
                            End If

                            dLenghtTmp = Utils.GetPointDistance(d_0_1.X, d_0_1.Y, d_0_1.Z, d_0_2.X, d_0_2.Y, d_0_2.Z)

                            If dLenghtTmp > dLenght Then

                                dLenght = dLenghtTmp

                                objFaceTmp0.BodyEdgeID = objBorderEdgeId(idId)

                            End If

                        Next

                        ' BorderID numbers the borders 1, 2, 3 and so on, in the order the outer
                        ' edges are visited, whether or not a template matched.
                        iLeft = iLeft + 1

                        objFaceTmp0.BorderID = iLeft
                        iBody = m_cBorders.Length
                        ReDim Preserve m_cBorders(iBody)
                        m_cBorders(iBody - 1) = objFaceTmp0
                    Else

                        ' With no match, objFaceTmp0 is the object built for template 15 in the
                        ' last search pass. It is reused, filled from this edge and side face, and
                        ' marked valid but inactive.
                        iLeft = iLeft + 1

                        objFaceTmp0.BorderID = iLeft

                        objFaceTmp0.BodyFaceID = iFaceTemp

                        objFaceTmp0.BodyEdgeID = objOuterFaces(k00)

                        objFaceTmp0.FaceNormal.SetPosition(NormalVec.X, NormalVec.Y, NormalVec.Z)

                        zBodyEdge.GetEdgeStartInfo(objOuterFaces(k00), refPoint, NormalVec)

                        ' VecNormal takes the shared edge's direction at its start point.
                        objFaceTmp0.VecNormal.SetPosition(NormalVec.X, NormalVec.Y, NormalVec.Z)

                        zBodyEdge.GetEdgeStartInfo(objOuterFaces(k00), d_0_1, NormalVec)
                        zBodyEdge.GetEdgeEndInfo(objOuterFaces(k00), d_0_2, NormalVec)

                        objFaceTmp0.AreSettingsValid = True
                        objFaceTmp0.IsActive = False

                        objFaceTmp0.BorderID = iLeft
                        iBody = m_cBorders.Length
                        ReDim Preserve m_cBorders(iBody)
                        m_cBorders(iBody - 1) = objFaceTmp0
                        iIdChooseFace = iIdChooseFace + 1

                    End If

                Next

                ' The array always holds at least its trailing slot, so reaching this point
                ' returns True.
                If m_cBorders.Length > 0 Then
                    populateBorders = True
                End If

            End If

        Catch ex As Exception
        End Try

    End Function


End Class
