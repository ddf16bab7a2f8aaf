' Reads a panel element's stored attribute set into this class's fields and draws temporary
' preview arrows on the panel for a chosen cover or border. GetPanelAttributes pulls each named
' value through GetAttrib, which yields an empty string for any attribute the set lacks.
' HilightSelectedCover and HilightSelectedBorder turn a list index into body face and edge IDs,
' and a negative index hides the shared temporary assembly instead. HilightSelectedEdge checks
' those IDs against the body of m_cIZPanelElm and creates the temporary assembly on first use. It
' then places three arrows from the assembly's first group (face midpoint, edge start, edge end)
' and deletes any shapes beyond those three.
Imports interop.ICApiIronCAD
Imports IronCADCOMInterop
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports ICAOCommon

Partial Public Class Generic


#Region "Elementi Privati"

    'Variabili necessarie per gestire l'UI

    'Applicazioni
#End Region

    ''' <summary>
    ''' Copies the values of the GARDENIAPanelloGeneric attribute set into the panel fields,
    ''' assigning each Object from GetAttrib to the field's own type.
    ''' </summary>
    Private Function GetPanelAttributes(ByVal cIZelem As IZElement) As Boolean

        Dim bret As Boolean = False

        Try

            If (Not cIZelem Is Nothing) Then

                Dim cAttrmgr As IZAttributeMgr
                Dim cAttrSet As IZAttributeSet

                cAttrmgr = cIZelem.AttributeMgr

                ' If the element has no such set, nothing is assigned and every field keeps the
                ' value it had before the call.
                cAttrSet = cAttrmgr.GetAttributeSet("GARDENIAPanelloGeneric")
                If (Not cAttrSet Is Nothing) Then
                    'MaterialCategory
                    m_strCatMaterial = GetAttrib(cAttrSet, "MaterialCategory")
                    'Material
                    m_strMateriale = GetAttrib(cAttrSet, "Material")
                    'MaterialType
                    m_strMaterialType = GetAttrib(cAttrSet, "MaterialType")
                    'Category
                    m_strCategory = GetAttrib(cAttrSet, "Category")
                    'UnitOfMeasure
                    m_iUnitOfMeasure = GetAttrib(cAttrSet, "UnitOfMeasure")
                    'ApplyTexture
                    m_bApplyTexture = GetAttrib(cAttrSet, "ApplyTexture")
                    'OverDimOptionH
                    m_iIDOverDimH = GetAttrib(cAttrSet, "OverDimOptionH")
                    'OverDimOptionL
                    m_iIDOverDimL = GetAttrib(cAttrSet, "OverDimOptionL")
                    'OverDimOptionS
                    m_iIDOverDimS = GetAttrib(cAttrSet, "OverDimOptionS")
                    'OverDimValueH
                    m_strOverDimH = GetAttrib(cAttrSet, "OverDimValueH")
                    'OverDimValueL
                    m_strOverDimL = GetAttrib(cAttrSet, "OverDimValueL")
                    'OverDimValueS
                    m_strOverDimS = GetAttrib(cAttrSet, "OverDimValueS")
                    'Texture
                    m_strTexture = GetAttrib(cAttrSet, "Texture")
                    'Transparency
                    m_iTransparency = GetAttrib(cAttrSet, "Transparency")
                    'UnitPrice
                    m_dUnitPrice = GetAttrib(cAttrSet, "UnitPrice")
                    'CodeExpression
                    m_strCodeExpression = GetAttrib(cAttrSet, "CodeExpression")
                    'DescrExpression
                    m_strDescrExpression = GetAttrib(cAttrSet, "DescrExpression")
                    'Discard
                    m_dDiscard = GetAttrib(cAttrSet, "Discard")
                    'GrainDirection
                    m_iSensoVena = GetAttrib(cAttrSet, "GrainDirection")
                    'Departments
                    Dim strDepartments As String = GetAttrib(cAttrSet, "Departments")
                    ' Empty entries are dropped, so "A;B;" gives {"A","B"} and an empty value
                    ' gives an empty array.
                    m_strDepartments = strDepartments.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)

                    ' Val reads the leading number of the text, so "12abc" gives 12 and a missing
                    ' attribute ("") gives 0. An exception here is swallowed, which leaves both
                    ' IDs unchanged and still lets the method report success.
                    Try
                        'IDCoverRef
                        m_iCoverRef = Val(GetAttrib(cAttrSet, "IDCoverRef"))
                        'IDBorderRef
                        m_iBorderRef = Val(GetAttrib(cAttrSet, "IDBorderRef"))
                    Catch ex As Exception

                    End Try

                    ' This assignment is overwritten by the unconditional one after the Try block,
                    ' so the result never depends on it.
                    bret = True

                End If

            End If

        Catch ex As Exception
            ' Any conversion or COM failure while reading the earlier attributes lands here.
            ' Fields assigned before the failing one keep their new values.
            bret = False
            Return bret
        End Try

        ' This line is also reached when the element is Nothing or has no GARDENIAPanelloGeneric
        ' set, so those cases return True too; only an exception gives False.
        bret = True

        Return bret

    End Function
    ''' <summary>
    ''' Looks up one attribute by name in the set through its default indexer. A missing attribute
    ''' gives "" rather than Nothing, so callers can assign or Split the result without a null
    ''' check.
    ''' </summary>
    Private Function GetAttrib(ByVal cIZAttrSet As IZAttributeSet, ByVal strName As String) As Object
        Dim vValue As Object = ""
        Dim cAttribute As IZAttribute

        cAttribute = cIZAttrSet(strName)
        If (Not cAttribute Is Nothing) Then
            vValue = cAttribute.AttributeValue
        End If

        Return vValue

    End Function

    ''' <summary>
    ''' Moves the preview to the face of the cover at index lID. Any negative index instead
    ''' suppresses the temporary assembly so the preview disappears without being deleted.
    ''' </summary>
    Public Sub HilightSelectedCover(ByVal lID As Integer)

        If lID < 0 Then
            If Not m_objTmpAssembly Is Nothing Then
                m_objTmpAssembly.Suppressed = True
                ' The page is redrawn so the hidden preview disappears at once. If no assembly
                ' exists yet, nothing is done.
                m_objTmpAssembly.Page.Update()
            End If
            Exit Sub
        End If

        ' A non-negative lID must be a valid index into m_cCovers.
        HilightSelectedFace(m_cCovers(lID).BodyFaceID)

    End Sub
    ''' <summary>
    ''' Does the same for borders: a negative index hides the preview, and any other index passes
    ''' the border's face ID and edge ID to HilightSelectedEdge.
    ''' </summary>
    Public Sub HilightSelectedBorder(ByVal lID As Integer)

        If lID < 0 Then
            If Not m_objTmpAssembly Is Nothing Then
                m_objTmpAssembly.Suppressed = True
                m_objTmpAssembly.Page.Update()
            End If
            Exit Sub
        End If

        HilightSelectedEdge(m_cBorders(lID).BodyFaceID, m_cBorders(lID).BodyEdgeID)

    End Sub
    ''' <summary>
    ''' Places a face-midpoint arrow and two edge-end arrows on the panel part. The face and edge
    ''' IDs must both exist on the part's body, otherwise the method returns without drawing.
    ''' </summary>
    Private Sub HilightSelectedEdge(ByVal iIndexFace As Long, ByVal iIndexEdge As Long)

        Dim cIZPart As IZPart
        Dim cIZBody As IZBody
        Dim cIZBodyFace As IZBodyFace
        Dim cIZBodyEdge As IZBodyEdge

        ' A face ID of 0 or below returns at once and leaves any preview already shown as it was.
        If iIndexFace <= 0 Then Exit Sub

        cIZPart = m_cIZPanelElm
        cIZBody = cIZPart.GetBody(True)

        ' The same body object is used through its face and edge interfaces for the midpoint and
        ' edge-end queries further down.
        cIZBodyFace = cIZBody
        cIZBodyEdge = cIZBody

        Dim lSelFace As Long = 0

        Dim lFaceIDs As Object = cIZBody.GetFaceIds()
        Dim lEdgeIDs As Object
        Dim iIndex As Integer

        ' Each entry is scanned without stopping early. lSelFace ends as the requested ID if any
        ' entry matches and stays 0 otherwise.
        For iIndex = 0 To UBound(lFaceIDs, 1)
            If (lFaceIDs(iIndex) = iIndexFace) Then
                lSelFace = iIndexFace
            End If
        Next iIndex

        If (lSelFace = 0) Then Exit Sub

        Dim lSelEdge As Long = 0

        lEdgeIDs = cIZBody.GetEdgeIds()

        ' Same scan for the edge. An edge ID of 0 can never pass, because lSelEdge then stays 0.
        For iIndex = 0 To UBound(lEdgeIDs, 1)
            If (lEdgeIDs(iIndex) = iIndexEdge) Then
                lSelEdge = iIndexEdge
            End If
        Next iIndex

        If (lSelFace = 0) Then Exit Sub
        If (lSelEdge = 0) Then Exit Sub

        ' The temporary assembly is created once and reused on later calls. It is made visible
        ' again here because a negative cover or border index may have suppressed it.
        If m_objTmpAssembly Is Nothing Then
            m_objTmpAssembly = CreateTMPAssembly(Me.m_objPartPanel)
        End If

        If m_objTmpAssembly Is Nothing Then Exit Sub
        m_objTmpAssembly.Suppressed = False


        'Aggiorno il matrix facendo group transform matrix
        Dim cShape As New ICShape
        Dim cMatrixTrsf As ICMatrix4d
        Dim cTo As ICVector4d
        Dim cReferPtTo As ICVector4d
        Dim cDirPtTo As ICVector4d
        Dim cMatrixFaceTo As ICMatrix4d
        Dim vcPtFaceTo As ICVector4d

        Dim oShapeArrow As Object = Nothing
        Dim iRow As Integer

        Dim xAngle, yAngle, zAngle, rAngle As Double
        Dim dblX, dblY, dblZ As Double


        Dim pPointStart As ZMathPoint = Nothing
        Dim pVectY As ZMathVector = Nothing

        Dim pPointEnd As ZMathPoint = Nothing
        Dim pVectYEnd As ZMathVector = Nothing

        ' The arrow length is four times m_dblS. Half of that value is passed as the second
        ' argument when a new arrow is created.
        Dim dLenArrow As Double = m_dblS * 4

        Dim oMid As Object

        cShape.Shape = Me.m_objPartPanel
        ' This sizebox-to-parent transform is multiplied into every arrow matrix, so the arrows
        ' follow the panel's placement in the scene.
        cMatrixTrsf = cShape.SizeboxToParentTransform

        cTo = New ICVector4d
        cReferPtTo = New ICVector4d
        cDirPtTo = New ICVector4d
        cMatrixFaceTo = New ICMatrix4d
        vcPtFaceTo = New ICVector4d

        ' This gets the face midpoint and its vector. The same vector orients all three arrows,
        ' including the two edge-end arrows.
        cIZBodyFace.GetFaceMidInfo(lSelFace, pPointEnd, pVectYEnd)

        'recupero gli archi del primo
        'e verifico se presenti una presenti nel punto indicato
        oMid = cIZBodyFace.GetFaceEdgeIds(lSelFace)

        iRow = 1

        ' Shapes in the first triGroup component are reused by 1-based row: row 1 is the face
        ' arrow and rows 2 and 3 are the edge arrows. A new arrow is created only when the group
        ' is empty.
        If m_objTmpAssembly.Components(EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count() >= iRow Then
            oShapeArrow = m_objTmpAssembly.Components(EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(iRow)
        ElseIf m_objTmpAssembly.Components(EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count() = 0 Then
            'Create a Preview arrow
            oShapeArrow = CreatePreviewArrowShape(m_objTmpAssembly, dLenArrow, dLenArrow / 2)

            oShapeArrow.Name = "TMPPreview-Element"
            ' New arrows start magenta. The face arrow keeps this colour, while rows 2 and 3 are
            ' recoloured in the loop below.
            setPartColor(oShapeArrow, RGB(255, 0, 255))

        Else
            oShapeArrow = m_objTmpAssembly.Components(EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(1).Copy(0)

        End If

        ' The rotation maps the local Z axis at the origin onto the face vector at the target
        ' point, so each arrow's Z direction follows that vector.
        cReferPtTo.SetPosition(0, 0, 0)
        cDirPtTo.SetPosition(0, 0, 1)
        vcPtFaceTo.SetPosition(pVectYEnd.X, pVectYEnd.Y, pVectYEnd.Z)

        ' Point coordinates are multiplied by 1000 before the matrix is built. For example, a
        ' midpoint X of 0.25 becomes 250.
        cTo.SetPosition(pPointEnd.X * 1000, pPointEnd.Y * 1000, pPointEnd.Z * 1000)
        cMatrixFaceTo.SetRotationFromPtAndVecToPtAndVec(cReferPtTo, cDirPtTo, cTo, vcPtFaceTo)
        cMatrixFaceTo.SetTranslation(cTo.X, cTo.Y, cTo.Z, False)

        'Considered also the shape matrix in case it is rotate in ironcad
        cMatrixFaceTo.MultiplySelfByMatrix(cMatrixTrsf)
        ' The final matrix is split into an axis with an angle plus a translation, the form
        ' SetShapePosition and SetShapeRotation take.
        cMatrixFaceTo.GetAxisAndAngle(xAngle, yAngle, zAngle, rAngle)
        cMatrixFaceTo.GetTranslation(dblX, dblY, dblZ)

        If oShapeArrow IsNot Nothing Then
            SetShapePosition(oShapeArrow, dblX, dblY, dblZ)
            SetShapeRotation(oShapeArrow, xAngle, yAngle, zAngle, rAngle)
            oShapeArrow.Update()

        End If

        'Disegno gli estremi degli archi
        For iIndex = 1 To 2

            ' iRow goes to 2 for the start arrow and 3 for the end arrow, and is left at 3 after
            ' the loop.
            iRow += 1
            If m_objTmpAssembly.Components(EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count() >= iRow Then
                oShapeArrow = m_objTmpAssembly.Components(EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(iRow)
            ElseIf m_objTmpAssembly.Components(EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count() = 0 Then
                'Create a Preview arrow
                oShapeArrow = CreatePreviewArrowShape(m_objTmpAssembly, dLenArrow, dLenArrow / 2)

                oShapeArrow.Name = "TMPPreview-Element"
                setPartColor(oShapeArrow, RGB(255, 0, 255))

            Else
                ' When rows are missing but the group is not empty, shape 1 is copied to supply
                ' the arrow.
                oShapeArrow = m_objTmpAssembly.Components(EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(1).Copy(0)

            End If

            Try

                Dim lColor As Long = RGB(255, 0, 255)

                Select Case iIndex
                    Case 1
                        cIZBodyEdge.GetEdgeStartInfo(lSelEdge, pPointStart, pVectY)
                        ' Start arrows are green and end arrows red, so the edge's direction can
                        ' be read from the colours.
                        lColor = RGB(0, 255, 0)
                    Case 2
                        cIZBodyEdge.GetEdgeEndInfo(lSelEdge, pPointStart, pVectY)
                        lColor = RGB(255, 0, 0)
                    Case Else

                End Select

                cReferPtTo.SetPosition(0, 0, 0)
                cDirPtTo.SetPosition(0, 0, 1)
                vcPtFaceTo.SetPosition(pVectYEnd.X, pVectYEnd.Y, pVectYEnd.Z)

                cTo.SetPosition(pPointStart.X * 1000, pPointStart.Y * 1000, pPointStart.Z * 1000)
                cMatrixFaceTo.SetRotationFromPtAndVecToPtAndVec(cReferPtTo, cDirPtTo, cTo, vcPtFaceTo)
                cMatrixFaceTo.SetTranslation(cTo.X, cTo.Y, cTo.Z, False)

                'Considered also the shape matrix in case it is rotate in ironcad
                cMatrixFaceTo.MultiplySelfByMatrix(cMatrixTrsf)

                cMatrixFaceTo.GetAxisAndAngle(xAngle, yAngle, zAngle, rAngle)
                cMatrixFaceTo.GetTranslation(dblX, dblY, dblZ)

                If oShapeArrow IsNot Nothing Then
                    oShapeArrow.unlink() 'Remove shape from shape list if needed
                    SetShapePosition(oShapeArrow, dblX, dblY, dblZ)
                    SetShapeRotation(oShapeArrow, xAngle, yAngle, zAngle, rAngle)
                    setPartColor(oShapeArrow, lColor)
                    oShapeArrow.Update()

                End If

            Catch ex As Exception
                ' A failure here leaves the method at once. Later arrows are not placed and extra
                ' shapes are not removed.
                Exit Sub
            End Try

        Next

        'remove extra components
        Dim oPartEventTmp As SceneUtils = New SceneUtils
        ' Any shape beyond row 3, for example from an earlier, longer preview, is deleted.
        If m_objTmpAssembly.Components(EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count() > iRow Then
            ' Deleting from the highest index down keeps the indexes of the shapes still to be
            ' deleted valid.
            For iIndex = m_objTmpAssembly.Components(EyeShapeComponentTypes.triGroup).Item(1).Shapes.Count() To iRow + 1 Step -1
                'Remove shape if exists
                oPartEventTmp.DeleteShape(m_objTmpAssembly.Components(EyeShapeComponentTypes.triGroup).Item(1).Shapes.Item(iIndex))
            Next

            ' The page is redrawn only when shapes were deleted. Repositioned arrows were already
            ' updated one by one.
            m_objTmpAssembly.Page.Update()
        End If

        ' The COM wrapper references are released now rather than left until the method's locals
        ' go out of scope.
        oPartEventTmp = Nothing
        cTo = Nothing
        cReferPtTo = Nothing
        cDirPtTo = Nothing
        cMatrixFaceTo = Nothing
        cMatrixTrsf = Nothing
        vcPtFaceTo = Nothing
        cShape = Nothing

    End Sub

End Class
