' Finds a panel's two cover faces and its border faces from the IronCAD body geometry, and writes
' panel data, material, density and surface finish back to the part. GetPanelCoverBorderInfo
' drives the geometric path: it reads panel attributes, suppresses features, then runs
' populateCovers before populateBorders, because the border search reads the first cover's face
' normal. Covers live in m_cCovers(0) and m_cCovers(1), and borders are appended to m_cBorders,
' whose last slot is always left empty. Each geometric routine refetches m_cIZBody from
' m_cIZPanelElm. Errors inside the Try blocks are swallowed, so a failure there leaves covers or
' borders partly filled instead of raising.
Imports ICAOCommon
Imports interop.ICApiIronCAD
Imports System.Runtime.InteropServices


Partial Public Class Generic

#Region "VARIABILI"

#End Region

#Region "PROPRIETA"
    '####################################
    '           PROPRIETA
    '####################################

#End Region

#Region "VETRINA"
    '####################################
    '           VETRINA
    '####################################



#End Region

#Region "DEFINIZIONE"
    '####################################
    '           DEFINIZIONE
    '####################################

#Region "PROPRIETA"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '               PROPRIETA
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

#End Region

#End Region

#Region "EXTENSION OBJECT"
    '####################################
    '           EXTENSION OBJECT
    '####################################

#Region "PROPRIETA"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '           PROPRIETA
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


#End Region

#End Region

#Region "IMPLEMENTAZIOE INTERFACCIA ELEMENTO"
    '############################################################
    '           IMPLEMENTAZIOE INTERFACCIA ELEMENTO
    '############################################################

    Public Sub SetFeaturesSuppressedState(ByVal bState As Boolean)

        ' There are two routes: when m_objPartPanel is set, features are reached as shapes in its
        ' first history component; otherwise they are reached as child elements of m_cIZPanelElm.
        ' Both routes refresh afterwards so the new state takes effect.
        If m_objPartPanel IsNot Nothing Then
            If m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triHistory).Count > 0 Then
                ' Shapes are counted from 1 and the loop starts at 2, so the first shape in the
                ' history is never touched.
                For i As Integer = 2 To m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triHistory).Item(1).Shapes.Count
                    Dim objshape As Object
                    objshape = m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triHistory).Item(1).Shapes.Item(i)
                    ' Only shapes that Utils.IsIShapeAnJalsarioFeatures accepts change state;
                    ' other shapes in the history keep theirs.
                    If Utils.IsIShapeAnJalsarioFeatures(objshape) Then
                        If Not bState Then
                            ''''''''''''''''''''''''''''''''''''''''''''''''
                            '(20070838): DRILL PLACEMENTS             
                            ''''''''''''''''''''''''''''''''''''''''''''''''
                            Dim strshapename As String = objshape.name
                            ' When un-suppressing, a feature whose name contains DRILL in any
                            ' letter case is left as it is; e.g. a shape named "Drill_3"
                            ' upper-cases to "DRILL_3" and is skipped.
                            If Not strshapename.ToUpper.Contains("DRILL") Then
                                objshape.Suppressed = bState
                            End If
                        Else
                            ' Suppressing makes no name exception, so drill features are
                            ' suppressed along with the rest.
                            objshape.Suppressed = bState
                        End If
                    End If
                Next
            End If
            ' The part is rebuilt first and the page redrawn after, so the change is both computed
            ' and shown.
            m_objPartPanel.update()
            m_objPartPanel.Page.Updatedisplay()
        Else
            ' This is the element-tree route: GetFirstChild starts the walk, GetNextChild advances
            ' it, and the loop ends once GetNextChild returns Nothing.
            Dim cCurrenElm As IZElement = m_cIZPanelElm.GetFirstChild

            Do While Not cCurrenElm Is Nothing
                cCurrenElm = m_cIZPanelElm.GetNextChild
                ' This Nothing check covers the final pass, where GetNextChild has run past the
                ' last child.
                If Not cCurrenElm Is Nothing Then
                    If Utils.IsElementAnJalsarioFeature(cCurrenElm) Then

                        ' There is no name filter on this route, so drill features follow bState
                        ' here too.
                        cCurrenElm.SetSuppressState(bState)

                    End If
                End If
            Loop

            ' The owning scene document is updated once, after all children, rather than per
            ' child.
            Dim ISceneDoc As IZSceneDoc
            ISceneDoc = m_cIZPanelElm.OwningDoc
            ISceneDoc.Update()
        End If

    End Sub

#End Region

#Region "ELEMENTI AGGIUNTIVI"
    '############################################################
    '           ELEMENTI AGGIUNTIVI
    '############################################################

#Region "VARAIBI"

#End Region

#Region "EVENTI E PROCEDURE"
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '               EVENTI E PROCEDURE
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function GetPanelCoverBorderInfo(Optional bDontUpdate As Boolean = False) As Boolean
        ' GetPanelAttributes and SetFeaturesSuppressedState run outside any Try here, so their
        ' exceptions propagate; otherwise the result is always True.
        Dim bResult As Boolean = False

        ' Attributes are read on every call, even when bDontUpdate skips the geometric search.
        GetPanelAttributes(m_cIZPanelElm)

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '   (20070455) 20/11/2007
        '   IN CASO DI RICOSTRUZIONE DEVO SOPPRIMERE TUTTE LE FEATURES
        '   PRIMA DI ESTRARRE LE INFORMAZIONI COVER/BORDER in quanto in i RICOSTRUIONE 
        '   MODIFICO LE QUOTE GEOMETRICHE
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''


        If bDontUpdate = False Then

            ' Order matters: features first, covers next, borders last, since populateBorders
            ' reads m_cCovers(0).FaceNormal. Nothing here un-suppresses the features before
            ' returning.
            SetFeaturesSuppressedState(True)
            populateCovers()
            populateBorders()

        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''   FINE
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''    (20070455)
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        bResult = True

        GetPanelCoverBorderInfo = bResult
    End Function


    ''' <summary>
    ''' Builds borders and covers from indexed constructors instead of scanning faces: Border(Me, i)
    ''' for i from 1 to 20, stopping at the first invalid one, then new Cover objects for indices 0
    ''' and 1.
    ''' </summary>
    Public Sub GetCoverBordersInfo()

        Dim i As Integer
        Dim cIZPart As interop.ICApiIronCAD.IZPart


        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '   routine per gestire le border generare al momento dello
        '   update
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


        cIZPart = m_cIZPanelElm
        ' m_cIZBody is refreshed from the current part before any Border is constructed.
        m_cIZBody = cIZPart.GetBody(True)

        ' ReDim to upper bound 0 leaves one empty slot; each append stores into the old last slot
        ' and adds a new empty one, so the length is always the border count plus one.
        ReDim m_cBorders(0)
        For i = 1 To 20
            Dim bNewBorder As New Border(Me, i)
            If bNewBorder.AreSettingsValid Then
                Dim llen As Integer
                llen = m_cBorders.Length
                ' Example: with one border stored the length is 2; llen = 2, ReDim Preserve to
                ' upper bound 2 gives length 3, the new border goes to index 1, and index 2 stays
                ' Nothing.
                ReDim Preserve m_cBorders(llen)
                m_cBorders(llen - 1) = bNewBorder
            Else
                ' Stops at the first invalid index, so later indices are never tried; e.g. valid 1
                ' and 2 but invalid 3 yields two borders even if 4 would be valid.
                Exit For
            End If
        Next


        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '   male
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        m_cCovers(0) = Nothing
        m_cCovers(1) = Nothing
        ' Covers are rebuilt from scratch, dropping any face ids populateCovers had stored.
        m_cCovers(0) = New Cover(Me, 0)
        m_cCovers(1) = New Cover(Me, 1)

    End Sub


    ''' <summary>
    ''' Returns at once when no panel element is set, leaving the covers as they were.
    ''' </summary>
    Private Function populateCovers() As Boolean
        If m_cIZPanelElm Is Nothing Then Exit Function

        ' An error anywhere below is swallowed, leaving the covers as far as they had been filled.
        Try
            Dim Cpartpan1 As interop.ICApiIronCAD.IZPart
            Cpartpan1 = m_cIZPanelElm
            ' The same body object serves as IZBodyFace for the face queries below.
            m_cIZBody = Cpartpan1.GetBody(True)
            Dim cIZBodyFace As IZBodyFace
            cIZBodyFace = m_cIZBody
            Dim vBodyfaces As Object
            Dim i As Integer
            Dim ptLoc As interop.ICApiIronCAD.ZMathPoint = Nothing
            Dim vecNorm As interop.ICApiIronCAD.ZMathVector = Nothing
            vBodyfaces = m_cIZBody.GetFaceIds

            Dim vnormfirstCover As New ICVector4d
            ' Both covers are recreated before the search, so a cover with no matching face keeps
            ' whatever its constructor set.
            m_cCovers(0) = Nothing
            m_cCovers(1) = Nothing
            m_cCovers(0) = New Cover(Me, 0)
            m_cCovers(1) = New Cover(Me, 1)
            Dim vminmax As Object
            Dim aval As Double

            Dim aVal1 As Double = 0
            ' First pass: the face with the largest Utils.GetPointDistance over its six
            ' bounding-box values becomes cover 0, and its normal is kept for the second pass.
            ' Strict greater-than keeps the earliest face on a tie, and a face scoring 0 is never
            ' chosen.
            For i = 0 To UBound(vBodyfaces)
                ' GetFaceMidInfo fills ptLoc and vecNorm through its arguments; only the normal is
                ' used.
                cIZBodyFace.GetFaceMidInfo(vBodyfaces(i), ptLoc, vecNorm)

                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '   recupero l'altezza della faccia individuata  e 
                '   verifico se è la più grande
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '   controllo la min max per individure la faccia grnadi
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                vminmax = cIZBodyFace.GetFaceBoundingBox(vBodyfaces(i))
                aval = Utils.GetPointDistance(vminmax(0), vminmax(1), vminmax(2), vminmax(3), vminmax(4), vminmax(5))
                If aval > aVal1 Then
                    vnormfirstCover.SetPosition(vecNorm.X, vecNorm.Y, vecNorm.Z)
                    m_cCovers(0).BodyFaceID = vBodyfaces(i)
                    m_cCovers(0).FaceNormal = vnormfirstCover
                    aVal1 = aval
                End If
            Next
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''   SECONDO LOOP PER GESTIRE EVENTUALI SOLIDI PORTATI LUNGO X
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            aVal1 = 0
            ' Second pass, after aVal1 was reset to 0, so the size comparison runs only among
            ' faces facing the other way.
            For i = 0 To UBound(vBodyfaces)
                cIZBodyFace.GetFaceMidInfo(vBodyfaces(i), ptLoc, vecNorm)

                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '   recupero l'altezza della faccia individuata  e 
                '   verifico se è la più grande
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                Dim vnorms As New ICVector4d

                ' A fresh vector per face, so the one stored in cover 1's FaceNormal is not
                ' overwritten by later faces.
                vnorms.SetPosition(vecNorm.X, vecNorm.Y, vecNorm.Z)
                vminmax = cIZBodyFace.GetFaceBoundingBox(vBodyfaces(i))
                aval = Utils.GetPointDistance(vminmax(0), vminmax(1), vminmax(2), vminmax(3), vminmax(4), vminmax(5))
                ' Cover 1 is the largest face whose normal GetColinearStatus reports as opposed to
                ' cover 0's, so the covers lie on opposite sides; a same-facing face is ignored
                ' however large. VB's And evaluates both sides.
                If aval > aVal1 And vnorms.GetColinearStatus(vnormfirstCover) = ICVector4d.ICColinearStatus.ICCStatusOpposed Then
                    m_cCovers(1).BodyFaceID = vBodyfaces(i)
                    m_cCovers(1).FaceNormal = vnorms
                    aVal1 = aval
                End If
            Next
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Finds borders in two stages around a reference face parallel to cover 0. Stage one: each
    ''' valid Border(Me, x), x from 0 to 10, takes the first unused face with its configured normal.
    ''' Stage two: each outer edge of the reference face may add the first adjacent face not
    ''' parallel to the covers. Returns True only when it reaches its end without an exception.
    ''' </summary>
    Private Function populateBorders() As Boolean
        Dim oIZPart As interop.ICApiIronCAD.IZPart

        Dim cIZBodyFace As IZBodyFace
        Dim cIBodyEdge As IZBodyEdge
        Dim vBodyFace2 As Object = Nothing
        Dim vBodyEdge As Object
        Dim vBodyFace As Object, vMinMax As Object
        Dim i As Integer
        Dim aMinDist As Double, aCurDist As Double
        Dim ptLoc As interop.ICApiIronCAD.ZMathPoint = Nothing
        Dim vtNorm As interop.ICApiIronCAD.ZMathVector = Nothing
        Dim bodyFaceId As Long, nProgr As Integer, a1 As Double, b1 As Double
        Dim v4dFaceNormal As ICVector4d
        Dim j As Integer
        Dim k As Integer
        Dim valueSkip As Integer
        Dim aCurDistSpecial As Double
        Dim nborderNumb As Integer
        Dim oNewBorder As Border
        Dim noborderFound As Boolean
        Dim alen As Integer

        If m_cIZPanelElm Is Nothing Then Exit Function

        Try
            oIZPart = m_cIZPanelElm
            m_cIZBody = oIZPart.GetBody(True)
            cIZBodyFace = m_cIZBody
            cIBodyEdge = m_cIZBody
            ' Starts with the same single empty slot as GetCoverBordersInfo; borders from an
            ' earlier run are discarded.
            ReDim m_cBorders(0)

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''   DEVO CERCARE LE BORDER COMINCIANDO DALLA MINORE DISTANZA
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            v4dFaceNormal = New ICVector4d
            ' Replaces the vector just created and needs populateCovers to have run first; a
            ' Nothing cover 0 raises an error the Catch swallows, leaving m_cBorders with only its
            ' empty slot.
            v4dFaceNormal = m_cCovers(0).FaceNormal



            ' The starting value is large enough that the first matching face always wins.
            aMinDist = 10000000000000000000.0#
            vBodyFace = m_cIZBody.GetFaceIds

            Dim oPt1 As interop.ICApiIronCAD.ZMathPoint = Nothing
            Dim vect12 As interop.ICApiIronCAD.ZMathVector = Nothing
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '   PRIMO LOOP PER INDIVIDUARE LA MINIMA DISATANZA
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            For i = 0 To UBound(vBodyFace)
                ''''''''''''''''''''''''''''''''''''''''''''''''
                ''   cerco la facia 
                ''''''''''''''''''''''''''''''''''''''''''''''''
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '   controllo la perpedicolarita
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                cIZBodyFace.GetFaceMidInfo(vBodyFace(i), oPt1, vect12)
                vMinMax = cIZBodyFace.GetFaceBoundingBox(vBodyFace(i))

                ' Each normal component must lie within 0.001 of cover 0's, so only faces facing
                ' the same way qualify, the cover 0 face among them.
                If (Math.Abs(vect12.X - v4dFaceNormal.X) <= 0.001) And (Math.Abs(vect12.Y - v4dFaceNormal.Y) <= 0.001) And (Math.Abs(vect12.Z - v4dFaceNormal.Z) <= 0.001) Then
                    ' a1 and b1 are never assigned and stay 0, so this picks the face with the
                    ' smallest absolute product of bounding-box values 4 and 5, each scaled by
                    ' 1000; e.g. 0.6 and 0.018 give 600 × 18 = 10800.
                    aCurDist = vMinMax(4) * 1000 * vMinMax(5) * 1000
                    If Math.Abs(aCurDist - a1 * b1) < aMinDist Then
                        bodyFaceId = vBodyFace(i)
                        aMinDist = Math.Abs(aCurDist - a1 * b1)
                    End If
                End If
            Next

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '   SECONDO LOOP PER GESTIRE EVENTUALI SOLIDI PORTATI LUNGO X
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''  vado a recupera tutte le facce con normale perpendicolare alle cover'
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            nborderNumb = 0

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '  PARTO DAL SINGOLO SPIGOLO PER ANALIZZARE TUTTE LE FACE PERPENDICOLARI
            '  PRENDENDO SOLO LE FACCIE CON G0
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            If bodyFaceId > 0 Then
                ' Reached only when the first loop chose a reference face; otherwise both stages
                ' are skipped and the function still returns True with no borders.
                Dim elemntsforedgeGo0 As Object

                ' The outer edges of the reference face drive the second stage further down.
                vBodyEdge = cIZBodyFace.GetOuterEdgeIds(bodyFaceId)


                ''''''''''''''''''''''''''''''''''''''''''''''''''
                ''   qui per ogni spigolo vado a cercare le facce 
                ''''''''''''''''''''''''''''''''''''''''''''''''''

                Dim pt1 As interop.ICApiIronCAD.ZMathPoint = Nothing
                Dim pt2 As interop.ICApiIronCAD.ZMathPoint = Nothing

                Dim oMathVector As New ICVector4d
                Dim x, am As Integer

                ' Unlike GetCoverBordersInfo, an invalid index does not end this loop, so valid
                ' indices after a gap are still used.
                For x = 0 To 10

                    oNewBorder = New Border(Me, x)
                    If oNewBorder.AreSettingsValid Then
                        noborderFound = False

                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        ''   PRIMA COMINCIO A CERCARE IL LA FACIA PERPEDICLOARE OPPOSTA ai covers
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                        For i = 0 To UBound(vBodyFace)
                            cIZBodyFace.GetFaceMidInfo(vBodyFace(i), ptLoc, vtNorm)
                            oMathVector.SetPosition(vtNorm.X, vtNorm.Y, vtNorm.Z)

                            ' Components are compared after rounding to two decimals; e.g. 0.7071
                            ' and 0.70714 both become 0.71.
                            If Math.Round(vtNorm.X, 2) = Math.Round(oNewBorder.FaceNormal.X, 2) And Math.Round(vtNorm.Y, 2) = Math.Round(oNewBorder.FaceNormal.Y, 2) And Math.Round(vtNorm.Z, 2) = Math.Round(oNewBorder.FaceNormal.Z, 2) Then
                                Dim findFaceid As Boolean
                                findFaceid = False

                                ' Scans stored borders backwards from Length − 2, skipping the
                                ' empty last slot; for the first border the range -1 to 0 Step -1
                                ' is empty.
                                For am = m_cBorders.Length - 2 To 0 Step -1

                                    If m_cBorders(am).BodyFaceID = vBodyFace(i) Then
                                        findFaceid = True
                                        Exit For
                                    End If

                                Next

                                ' The first face with the right normal that no border uses yet is
                                ' taken, so two borders with the same normal land on different
                                ' faces.
                                If Not findFaceid Then
                                    noborderFound = True
                                    oNewBorder.BodyFaceID = vBodyFace(i)
                                    Exit For
                                End If
                            End If
                        Next

                        If noborderFound Then
                            Dim newDistancecheck As Double = 0
                            elemntsforedgeGo0 = cIZBodyFace.GetOuterEdgeIds(oNewBorder.BodyFaceID)

                            Dim newDistanceEdge As Double
                            ' The border's edge is the face's outer edge with the largest
                            ' start-to-end distance; the running maximum starts at 0, so an edge
                            ' whose start and end coincide is never chosen.
                            For i = 0 To UBound(elemntsforedgeGo0)

                                cIBodyEdge.GetEdgeStartInfo(elemntsforedgeGo0(i), pt1, vtNorm)
                                ' Both calls write their direction into vtNorm, which is not
                                ' needed again in this block.
                                cIBodyEdge.GetEdgeEndInfo(elemntsforedgeGo0(i), pt2, vtNorm)
                                newDistanceEdge = Utils.GetPointDistance(pt1.X, pt1.Y, pt1.Z, pt2.X, pt2.Y, pt2.Z)

                                If newDistanceEdge > newDistancecheck Then
                                    newDistancecheck = newDistanceEdge
                                    oNewBorder.BodyEdgeID = elemntsforedgeGo0(i)
                                End If
                            Next

                            nborderNumb = nborderNumb + 1
                            ' BorderID numbers borders consecutively from 1 across both stages,
                            ' independent of the settings index x.
                            oNewBorder.BorderID = nborderNumb


                            nProgr = m_cBorders.Length
                            ReDim Preserve m_cBorders(nProgr)
                            ' Same append pattern: fill the old last slot and leave a new empty
                            ' one.
                            m_cBorders(nProgr - 1) = oNewBorder

                        End If

                    Else
                        oNewBorder = Nothing
                    End If
                Next


                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '' PRENDENDO SOLO FACCE CON G0 CERCO TUTTE LE FACCE PERPENDOCILARI 
                '' PRECEDENTEMNETE TROVATE
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                ''''''''''''''''''''''''''''''
                '   recupero tutti gli spigoli
                ''''''''''''''''''''''''''''''

                Dim oElmVector4DSpecial As New ICVector4d

                ' Each outer edge of the reference face can add at most one border.
                For i = 0 To UBound(vBodyEdge)
                    ' Edge ids of 0 or less are skipped.
                    If vBodyEdge(i) > 0 Then


                        ' The parameterless constructor is used and GPanel set directly, since no
                        ' settings index applies here.
                        oNewBorder = New Border
                        oNewBorder.GPanel = Me
                        ' vBodyFace2 receives the ids of the faces sharing this edge.
                        cIBodyEdge.GetEdgeFaceIds(vBodyEdge(i), vBodyFace2)
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        '   itero tutte le facce che sono ad esso collegate
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        For j = 0 To UBound(vBodyFace2)

                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            '   individuo la faccia
                            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                            cIZBodyFace.GetFaceMidInfo(vBodyFace2(j), ptLoc, vtNorm)
                            oMathVector.SetPosition(vtNorm.X, vtNorm.Y, vtNorm.Z)

                            ' Both are reset for every face, so valueSkip ends nonzero only when
                            ' the loop exits on a face that passed the test.
                            aCurDistSpecial = 0
                            valueSkip = 0

                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
                            '  check 3 non considero facce successive ma solo front
                            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            If Math.Abs(Math.Round(vtNorm.X, 2)) = Math.Abs(v4dFaceNormal.X) And Math.Abs(Math.Round(vtNorm.Y, 2)) = Math.Abs(v4dFaceNormal.Y) And Math.Abs(Math.Round(vtNorm.Z, 2)) = Math.Abs(v4dFaceNormal.Z) Or (aCurDistSpecial > 0 And aCurDistSpecial < 90) Then
                                ' Skips faces whose rounded normal matches cover 0's component by
                                ' component in absolute value, i.e. faces parallel to the covers,
                                ' facing either way. With aCurDistSpecial at zero only this normal
                                ' test decides. The cover normal is not rounded, so a match needs
                                ' its components to be exact two-decimal values.
                                Continue For
                            End If

                            ' The first non-parallel adjacent face is taken, and its normal is
                            ' kept for the border.
                            valueSkip = vBodyFace2(j)
                            oElmVector4DSpecial.SetPosition(vtNorm.X, vtNorm.Y, vtNorm.Z)
                            Exit For

                        Next

                        Dim bMayBeAnewBorder As Boolean
                        ' The Integer converts to Boolean, so any nonzero face id counts as found.
                        If valueSkip Then

                            bMayBeAnewBorder = True
                        Else
                            bMayBeAnewBorder = False
                        End If

                        If bMayBeAnewBorder Then
                            ' A border already on the same face, from either stage, blocks a
                            ' duplicate; this loop reaches the empty last slot, which the Nothing
                            ' test covers.
                            For k = 0 To m_cBorders.Length - 1
                                If Not m_cBorders(k) Is Nothing Then
                                    If m_cBorders(k).BodyFaceID = valueSkip Then
                                        bMayBeAnewBorder = False
                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                        If bMayBeAnewBorder Then
                            nborderNumb = nborderNumb + 1
                            oNewBorder.BorderID = nborderNumb
                            oNewBorder.BodyFaceID = valueSkip

                            oNewBorder.BodyEdgeID = vBodyEdge(i)
                            ' FaceNormal is the adjacent face's normal, while VecNormal takes the
                            ' direction GetEdgeStartInfo gives at the edge's start.
                            oNewBorder.FaceNormal.SetPosition(oElmVector4DSpecial.X, oElmVector4DSpecial.Y, oElmVector4DSpecial.Z)
                            cIBodyEdge.GetEdgeStartInfo(vBodyEdge(i), ptLoc, vtNorm)
                            oNewBorder.VecNormal.SetPosition(vtNorm.X, vtNorm.Y, vtNorm.Z)
                            cIBodyEdge.GetEdgeStartInfo(vBodyEdge(i), pt1, vtNorm)
                            cIBodyEdge.GetEdgeEndInfo(vBodyEdge(i), pt2, vtNorm)
                            ''''''''''''''''''''''''''''''
                            '   check 2
                            ''''''''''''''''''''''''''''''
                            oNewBorder.IsActive = False

                            ' Borders from this stage are stored with IsActive False, set just
                            ' above; the settings stage does not set IsActive here.
                            oNewBorder.BorderID = nborderNumb

                            nProgr = m_cBorders.Length
                            ReDim Preserve m_cBorders(nProgr)
                            m_cBorders(nProgr - 1) = oNewBorder
                            j += 1
                        End If

                    End If
                Next
            End If

            ' ReDim(0) keeps the length at least 1, so this always holds here and True is returned
            ' even when no border was found.
            If m_cBorders.Length > 0 Then
                populateBorders = True
                alen = m_cBorders.Length - 2
                For i = 0 To alen
                Next
            End If
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Pushes the panel's data to the part in order: SetPanelData, BOM description and part number,
    ''' SetPanelAttributes, material and density, then surface finish. The BOM and property blocks
    ''' each have their own Try, so a failure in one does not stop the next.
    ''' </summary>
    Public Sub UpdatePanelInformations()
        If m_cIZPanelElm Is Nothing Then Exit Sub
        Dim oIZPartProperty As interop.ICApiIronCAD.IZPartProperty

        SetPanelData()


        Try
            Dim oZPart As interop.ICApiIronCAD.IZPart
            oZPart = m_cIZPanelElm
            ' The BOM fields come from m_strDescr and m_strCodice.
            oZPart.BOMDescription = m_strDescr

            oZPart.BOMPartNumber = m_strCodice

        Catch ex As Exception

        End Try


        SetPanelAttributes()
        Try
            oIZPartProperty = m_cIZPanelElm

            ' Val reads the leading number of ApiVersion, e.g. "12.0" gives 12; text without a
            ' leading number gives 0, so the material name is not set.
            If Val(m_cIZPanelElm.Application.ApiVersion) >= 10 Then
                ' This method passes m_strMateriale, whereas StorePanelInformations passes
                ' m_strMaterialType.
                oIZPartProperty.SetMaterialName(m_strMateriale, False)
            End If

            ' A density of zero or less leaves the part's existing mass density unchanged.
            If m_dblDensity > 0 Then
                oIZPartProperty.MassDensity = m_dblDensity

            End If


        Catch ex As Exception

        End Try


        If m_bApplyTexture Then

            ' SetSurfaceFinishOnPart runs on every call: with the texture settings here, or
            ' otherwise with an empty texture name, 100 and 0.
            SetSurfaceFinishOnPart(m_cIZPanelElm, m_strTexture, m_iTransparency, m_iSensoVena)
        Else
            SetSurfaceFinishOnPart(m_cIZPanelElm, "", 100, 0)

        End If

    End Sub

    ''' <summary>
    ''' Looks up the "IxnoVio.PannelloEDO" extension object and adds it only when the lookup gives
    ''' Nothing; a lookup that throws is treated as absent. Returns False only when the cast or the
    ''' add throws.
    ''' </summary>
    Private Function AddEDOToElm() As Boolean
        Dim IizExt As interop.ICApiIronCAD.IZExtensibility
        Dim objEDO As Object = Nothing

        Try
            IizExt = m_cIZPanelElm
            Try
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

    ''' <summary>
    ''' The three material strings are stored first, so DataUtils.populatePanelInformations, called
    ''' with the category, the material name and this panel, runs after the fields are set.
    ''' </summary>
    Public Sub GetMaterialInformations(strMatCategory As String, strMaterialType As String, strMaterialName As String)

        m_strMateriale = strMaterialName
        m_strMaterialType = strMaterialType
        m_strCatMaterial = strMatCategory

        DataUtils.populatePanelInformations(m_strCatMaterial, strMaterialName, Me)

    End Sub


    ''' <summary>
    ''' Writes panel data, attributes, material type and density, but unlike UpdatePanelInformations
    ''' no BOM fields or surface finish. Errors in the property block are swallowed and still give
    ''' True; only an exception from SetPanelData or SetPanelAttributes gives False.
    ''' </summary>
    Public Function StorePanelInformations() As Boolean
        Dim opartpan As interop.ICApiIronCAD.IZPart
        opartpan = m_cIZPanelElm
        Dim oIZPartProperty As interop.ICApiIronCAD.IZPartProperty

        Try

            SetPanelData()
            SetPanelAttributes()


            Try
                oIZPartProperty = m_cIZPanelElm

                If Val(m_cIZPanelElm.Application.ApiVersion) >= 10 Then
                    ' The material name set here is m_strMaterialType.
                    oIZPartProperty.SetMaterialName(m_strMaterialType, False)
                End If

                If m_dblDensity > 0 Then
                    oIZPartProperty.MassDensity = m_dblDensity

                End If


            Catch ex As Exception

            End Try
            StorePanelInformations = True
        Catch ex As Exception

        End Try

        Exit Function

    End Function


#End Region


#End Region

End Class
