' Previews a chosen face and edge of the panel part by placing three arrow shapes in a temporary
' assembly. The face and edge ids are first checked against the body's own id lists. One arrow is
' then placed at the face midpoint, and two more at the edge start (green) and edge end (red).
' Every arrow is aligned to the face vector and carried into parent space by the part's
' sizebox-to-parent transform. Arrows are reused by position from the assembly's first tri group,
' created or copied when missing, and any beyond the third are deleted.
Option Strict Off
Option Explicit On

Imports ICApiIronCAD = interop.ICApiIronCAD
Imports ICAOCommon
Imports IronCADCOMInterop

Imports VB = Microsoft.VisualBasic

Imports System.Math

Partial Public Class Pannello

    ''' <summary>
    ''' Exits quietly unless both ids appear in the body's id lists; a zero edge id also ends the
    ''' method, because zero is the not-found value.
    ''' </summary>
    Private Sub HilightSelectedEdge(ByVal iIndexFace As Long, ByVal iIndexEdge As Long)
        If iIndexFace <= 0 Then Exit Sub
        Dim objPart As ICApiIronCAD.IZPart = m_cIZPanelElm
        Dim objBody As ICApiIronCAD.IZBody = objPart.GetBody
        Dim objBodyFace As ICApiIronCAD.IZBodyFace = objBody
        Dim objBodyEdge As ICApiIronCAD.IZBodyEdge = objBody
        Dim lIndexFace As Long = 0
        Dim lIndexEdge As Long = 0
        Dim arrIndexes
        arrIndexes = objBody.GetFaceIds()
        Dim x As Integer
        ' The whole list is scanned; lIndexFace stays 0 when no id matches, and that 0 is what
        ' stops the method.
        For x = 0 To UBound(arrIndexes)
            If arrIndexes(x) = iIndexFace Then
                lIndexFace = iIndexFace
            End If
        Next x
        If lIndexFace = 0 Then
            Exit Sub
        End If
        arrIndexes = objBody.GetEdgeIds()
        For x = 0 To UBound(arrIndexes)
            If arrIndexes(x) = iIndexEdge Then
                lIndexEdge = iIndexEdge
            End If
        Next x
        If lIndexFace = 0 Then Exit Sub
        If lIndexEdge = 0 Then Exit Sub

        ' The temporary assembly is created only once and kept in the field, so later calls reuse
        ' it and its arrows.
        If m_objTmpAssembly Is Nothing Then
            m_objTmpAssembly = GenShapes.CreateTMPAssembly(m_objPartPanel)
        End If
        If m_objTmpAssembly Is Nothing Then Exit Sub
        m_objTmpAssembly.Suppressed = False

        Dim ShapeAcad As New ICAOCommon.ICShape
        ShapeAcad.Shape = m_objPartPanel
        Dim WptM As ICAOCommon.ICMatrix4d
        ' Applied last to every arrow matrix, so positions computed in body coordinates end up
        ' relative to the parent.
        WptM = ShapeAcad.SizeboxToParentTransform

        Dim PPos As New ICVector4d
        Dim PFromPos As New ICVector4d
        Dim PToPos As New ICVector4d
        Dim MFromPosToPos As New ICMatrix4d
        Dim VToPos As New ICVector4d

        Dim mpStart As ICApiIronCAD.ZMathPoint = Nothing
        Dim mvStart As ICApiIronCAD.ZMathVector = Nothing
        Dim mpMid As ICApiIronCAD.ZMathPoint = Nothing
        Dim mvMid As ICApiIronCAD.ZMathVector = Nothing
        ' Arrow size is four times m_dblS, and the second size argument is half of that; with
        ' m_dblS = 5 these are 20 and 10.
        Dim dArrowSize As Double = m_dblS * 4

        'Calcola il punto medio della faccia ed il vettore
        objBodyFace.GetFaceMidInfo(lIndexFace, mpMid, mvMid)
        Dim arrFaceEdges = objBodyFace.GetFaceEdgeIds(lIndexFace)
        Dim iHilightTriEdgeIndex As Integer = 1

        Dim objSL As Object = Nothing
        'Crea arrow preview
        If m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count >= iHilightTriEdgeIndex Then
            objSL = m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(iHilightTriEdgeIndex)
        Else
            If m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count = 0 Then
                objSL = GenShapes.CreatePreviewArrowShape(m_objTmpAssembly, dArrowSize, dArrowSize / 2)
                objSL.Name = "TMPPreview-Element"
                Utils.setPartColor(objSL, RGB(255, 0, 255))
            Else
                objSL = m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(1).Copy(0)
            End If
        End If


        PFromPos.SetPosition(0, 0, 0)
        PToPos.SetPosition(0, 0, 1)
        VToPos.SetPosition(mvMid.x, mvMid.y, mvMid.z)
        ' Body coordinates are multiplied by 1000 before the transform is built; a midpoint at x =
        ' 0.25 becomes 250.
        PPos.SetPosition(mpMid.x * 1000, mpMid.y * 1000, mpMid.z * 1000)

        ' The rotation takes the local +Z direction onto the face vector. The translation is then
        ' set, and the sizebox transform is applied. Finally the matrix is split into axis/angle
        ' and translation, because the shape helpers take those values.
        MFromPosToPos.SetRotationFromPtAndVecToPtAndVec(PFromPos, PToPos, PPos, VToPos)
        MFromPosToPos.SetTranslation(PPos.x, PPos.y, PPos.z, False)
        MFromPosToPos.MultiplySelfByMatrix(WptM)

        Dim dAngle, dX, dY, dZ, dXTr, dYTr, dZTr As Double

        MFromPosToPos.GetAxisAndAngle(dAngle, dX, dY, dZ)
        MFromPosToPos.GetTranslation(dXTr, dYTr, dZTr)


        If objSL IsNot Nothing Then
            Utils.SetShapePosition(objSL, dXTr, dYTr, dZTr)
            Utils.SetShapeRotation(objSL, dAngle, dX, dY, dZ)
            objSL.Update()
        End If

        Dim iCnt As Integer
        ' Pass 1 places the edge start arrow in slot 2, and pass 2 places the edge end arrow in
        ' slot 3.
        For iCnt = 1 To 2

            iHilightTriEdgeIndex = iHilightTriEdgeIndex + 1
            'Crea arrow preview
            If m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count >= iHilightTriEdgeIndex Then
                objSL = m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(iHilightTriEdgeIndex)
            Else
                If m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count = 0 Then
                    objSL = GenShapes.CreatePreviewArrowShape(m_objTmpAssembly, dArrowSize, dArrowSize / 2)
                    objSL.Name = "TMPPreview-Element"
                    Utils.setPartColor(objSL, RGB(255, 0, 255))
                Else
                    objSL = m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(1).Copy(0)
                End If
            End If

            ' Any exception here leaves the method at once, so extra arrows from earlier calls are
            ' not deleted.
            Try
                Dim lColor As Long = RGB(255, 0, 255)


                Select Case iCnt
                    Case 1
                        objBodyEdge.GetEdgeStartInfo(lIndexEdge, mpStart, mvStart)
                        lColor = RGB(0, 255, 0)

                    Case 2
                        objBodyEdge.GetEdgeEndInfo(lIndexEdge, mpStart, mvStart)
                        lColor = RGB(255, 0, 0)

                End Select


                PFromPos.SetPosition(0, 0, 0)
                PToPos.SetPosition(0, 0, 1)
                ' Start and end arrows also use the face vector mvMid, not the edge vector
                ' returned in mvStart, so all three point the same way.
                VToPos.SetPosition(mvMid.x, mvMid.y, mvMid.z)
                PPos.SetPosition(mpStart.x * 1000, mpStart.y * 1000, mpStart.z * 1000)

                MFromPosToPos.SetRotationFromPtAndVecToPtAndVec(PFromPos, PToPos, PPos, VToPos)
                MFromPosToPos.SetTranslation(PPos.x, PPos.y, PPos.z, False)
                MFromPosToPos.MultiplySelfByMatrix(WptM)

                MFromPosToPos.GetAxisAndAngle(dAngle, dX, dY, dZ)
                MFromPosToPos.GetTranslation(dXTr, dYTr, dZTr)

                If objSL IsNot Nothing Then
                    objSL.unlink()
                    Utils.SetShapePosition(objSL, dXTr, dYTr, dZTr)
                    Utils.SetShapeRotation(objSL, dAngle, dX, dY, dZ)
                    Utils.setPartColor(objSL, lColor)
                    objSL.Update()
                End If


            Catch ex As Exception
                Exit Sub
            End Try

        Next iCnt

        Dim sc As New ICAOCommon.SceneUtils

        'Delete Arrow preview
        If m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count > iHilightTriEdgeIndex Then
            For k As Integer = m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count To iHilightTriEdgeIndex + 1 Step -1
                sc.DeleteShape(m_objTmpAssembly.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(k))
            Next
            m_objTmpAssembly.Page.Update()
        End If

        ' The local helper and math objects are released once the arrows are placed.
        sc = Nothing
        PPos = Nothing
        PFromPos = Nothing
        PToPos = Nothing

        MFromPosToPos = Nothing
        WptM = Nothing
        VToPos = Nothing
        ShapeAcad = Nothing

    End Sub

End Class
