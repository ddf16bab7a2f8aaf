' Part of the panel class that turns an IronCAD pick (hit element, pick point and face normal)
' into a position, a rotation axis and an angle, and that prepares shapes and text for the panel.
' Both positioning routines follow the same path. They build a matrix that takes a reference axis
' at the origin onto the picked point and face normal, and compose it with the hit part's
' sizebox-to-parent transform. They then read back the translation and axis-angle, converting to
' global coordinates when the panel's parent is the page root. The front-face variant first snaps
' the pick point to the face's nearest vertex through GetClosedVertex, which also stores the part
' body in m_cIZBody. Shape behaviour setup wires double-click and optional update events to an
' add-on class, and expression evaluation fills placeholders from the panel's size, material, name
' and enclosing cabinet.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Linq
Imports ICAOCommon
Imports Jalsario.Library.SharedTool.Models.Entities

Imports ICApiIronCAD = interop.ICApiIronCAD
Imports ICApiIronCADService = interop.ICApiIronCADService
Imports IronCADCOMInterop


Partial Public Class Pannello

#Region "IronCADGeometry"

#Region "SetAssembly Position"

    ''' <summary>
    ''' Reuses the first UI behaviour and add-on components when present and otherwise adds one, so
    ''' repeated calls do not stack components. Double-click (and the update event when
    ''' bAlsoToUpdate is true) runs the add-on whose class ID is strClassID, and mouse moves of the
    ''' shape are disabled.
    ''' </summary>
    Private Sub SetShapeBehavior(ByVal objShape As Object, ByVal strClassID As String, ByVal bAlsoToUpdate As Boolean)

        Dim objPanelUIBehav As Object
        Dim objPanelUpdateAddOn As Object

        If objShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triUIBehavior).count = 0 Then
            objPanelUIBehav = objShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triUIBehavior).Add
        Else
            objPanelUIBehav = objShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triUIBehavior).Item(1)
        End If

        objPanelUIBehav.Variable(IronCADCOMInterop.EyeBehaviorComponentVariables.triDoubleClickEvent).Value = IronCADCOMInterop.EyeEventActions.triExecuteAddOn
        objPanelUIBehav.Variable(IronCADCOMInterop.EyeBehaviorComponentVariables.triMoveControl).Value = IronCADCOMInterop.EyeMoveBehaviorTypes.triNoMove
        If bAlsoToUpdate Then
            objPanelUIBehav.Variable(IronCADCOMInterop.EyeBehaviorComponentVariables.triUpdateEvent).Value = IronCADCOMInterop.EyeEventActions.triExecuteAddOn
        End If

        If objShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triAddOn).count = 0 Then
            objPanelUpdateAddOn = objShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triAddOn).Add
        Else
            objPanelUpdateAddOn = objShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triAddOn).Item(1)
        End If
        objPanelUpdateAddOn.Variable(IronCADCOMInterop.EyeAddOnComponentVariables.triClassID).Value = strClassID

    End Sub

#End Region


    ''' <summary>
    ''' Returns the placement for a pick through the ByRef arguments: cVecPos gets the position,
    ''' cVecRot the rotation axis and dAngle the angle as read from GetAxisAndAngle.
    ''' </summary>
    Private Sub setPositionOnShape(ByVal Hook As Object, ByRef cVecPos As ICVector4d, ByRef cVecRot As ICVector4d, ByRef dAngle As Double)

        Dim cMatBase As ICMatrix4d
        Dim cMatBaseVecConstraint As ICMatrix4d

        Dim cVecBase As ICVector4d
        Dim cVecPosOrientation As ICVector4d
        Dim cVecHitNormOrientation As ICVector4d
        Dim cVecHitOrigin As ICVector4d
        Dim cIcShape As Object
        Dim cVecPos4d As ICVector4d

        Dim dPosX As Double
        Dim dPosY As Double
        Dim dPosZ As Double
        Dim dNormX As Double
        Dim dNormY As Double
        Dim dNormZ As Double

        Dim dX As Double

        Dim dY As Double
        Dim dz As Double

        Dim dRX As Double
        Dim dRY As Double
        Dim dRz As Double
        Dim dAngleRad As Double

        Dim objHitShape As Object = Hook.HitElement
        dPosX = Hook.HitElement.PickPointX
        dPosY = Hook.HitElement.PickPointY
        dPosZ = Hook.HitElement.PickPointZ

        'Costruisco un vettore con il punto selezionato
        cVecHitOrigin = New ICVector4d
        cVecHitOrigin.SetPosition(dPosX, dPosY, dPosZ)

        cVecHitNormOrientation = New ICVector4d

        'Valorizzo i vettori con le coordinate della normale alla faccia appena agganciata e un punto selezionato su di essa
        dNormX = Hook.HitNormalX(Hook.ShapePath.Count)
        ' All three normal components are read at the same ShapePath.Count index of the hit.
        dNormY = Hook.HitNormalY(Hook.ShapePath.Count)
        dNormZ = Hook.HitNormalZ(Hook.ShapePath.Count)
        cVecPosOrientation = New ICVector4d
        cVecPosOrientation.SetPosition(dNormX, dNormY, dNormZ)
        cVecPosOrientation.Normalize()

        'Definisco il vettore di orientazione
        If (cVecPosOrientation.X = 1 And cVecPosOrientation.Y = 0 And cVecPosOrientation.Z = 0) Or (cVecPosOrientation.X = -1 And cVecPosOrientation.Y = 0 And cVecPosOrientation.Z = 0) Then
            cVecHitNormOrientation.SetPosition(0, 0, 1)
        Else
            cVecHitNormOrientation.SetPosition(1, 0, 0)
        End If

        'Definisco il vettore di base
        cVecBase = New ICVector4d
        cVecBase.SetPosition(0, 0, 0)

        'Allineo il vettore della normale sulla faccia al vettore di base
        cMatBase = New ICMatrix4d
        cMatBase.SetRotationFromPtAndVecToPtAndVec(cVecBase, cVecHitNormOrientation, cVecHitOrigin, cVecPosOrientation)

        cIcShape = New ICShape
        cIcShape.Shape = Hook.HitElement.Part(False)
        ' The hit part's sizebox-to-parent transform is composed with the face alignment, so the
        ' extracted translation and axis refer to the part's parent frame.
        cMatBaseVecConstraint = cIcShape.SizeboxToParentTransform

        'Applicando cIcShape.SizeboxToParentTransform 
        'si ottine una matrice che rota della medesma quantità al mondo del padre dell'elemento selezionato
        cMatBase.MultiplySelfByMatrix(cMatBaseVecConstraint)

        'Estraigo le componenti della matrice di traslazione
        cMatBase.GetTranslation(dX, dY, dz)

        'Estraigo le componenti di rotazione della matrice
        cMatBase.GetAxisAndAngle(dRX, dRY, dRz, dAngleRad)

        'Verificando che la matrice di rotazione calcolata sia equivalente a quella sizebox del padre, posso applicare la sua proiezione al punto selezionato
        If cMatBaseVecConstraint.IsMatrixEqual(cMatBase) Then
            ' When composition leaves the constraint matrix unchanged, the translation read above
            ' is replaced by the pick point transformed by the sizebox matrix alone. The rotation
            ' values stay as read.
            cVecPos4d = cMatBaseVecConstraint.MultiplyByPoint(cVecHitOrigin)
            cVecPos4d.GetPosition(dX, dY, dz)
        End If

        ' Only a panel whose parent is the page's root shape gets the local-to-global conversion;
        ' otherwise values stay in the hit part's parent frame.
        If m_objShapeParent Is m_objShapeParent.Page.shape Then

            Curved.TransformLocalPosToGlobal(objHitShape.part(False), dX, dY, dz, dRX, dRY, dRz, dAngleRad)

        End If

        ' The caller's vectors must already exist, since they are filled in place rather than
        ' replaced.
        cVecPos.SetPosition(dX, dY, dz)
        cVecRot.SetPosition(dRX, dRY, dRz)
        dAngle = dAngleRad

    End Sub


    ''' <summary>
    ''' Same placement as setPositionOnShape, but the pick point is snapped to the nearest vertex of
    ''' the picked face and X is always the reference axis.
    ''' </summary>
    Private Sub SetFrontPositionOnFace(ByVal Hook As Object, ByRef cVecPos As ICVector4d, ByRef cVecRot As ICVector4d, ByRef dAngle As Double)

        Dim cMatBase As ICMatrix4d
        Dim cMatBaseVecConstraint As ICMatrix4d

        Dim cVecBase As ICVector4d
        Dim cVecPosOrientation As ICVector4d
        Dim cVecHitNormOrientation As ICVector4d
        Dim cVecHitOrigin As ICVector4d
        Dim cIcShape As Object
        Dim cVecPos4d As ICVector4d

        Dim dPosX As Double
        Dim dPosY As Double
        Dim dPosZ As Double
        Dim dNormX As Double
        Dim dNormY As Double
        Dim dNormZ As Double

        Dim dX As Double

        Dim dY As Double
        Dim dz As Double

        Dim dRX As Double
        Dim dRY As Double
        Dim dRz As Double
        Dim dAngleRad As Double

        Dim objHitShape As Object = Hook.HitElement
        dPosX = Hook.HitElement.PickPointX
        dPosY = Hook.HitElement.PickPointY
        dPosZ = Hook.HitElement.PickPointZ

        'Costruisco un vettore con il punto selezionato
        cVecHitOrigin = New ICVector4d
        cVecHitOrigin.SetPosition(dPosX, dPosY, dPosZ)

        ' The Boolean result is ignored. If the face id is not in the body, cVecHitOrigin keeps
        ' the raw pick point.
        GetClosedVertex(Hook.HitElement.Part(False), Hook.HitElement.PersID, cVecHitOrigin)

        'Valorizzo i vettori con le coordinate della normale alla faccia appena selezionata e un punto selezionato su di essa
        cVecHitNormOrientation = New ICVector4d
        dNormX = Hook.HitNormalX(Hook.ShapePath.Count)
        dNormY = Hook.HitNormalY(Hook.ShapePath.Count)
        dNormZ = Hook.HitNormalZ(Hook.ShapePath.Count)
        cVecPosOrientation = New ICVector4d
        cVecPosOrientation.SetPosition(dNormX, dNormY, dNormZ)
        cVecPosOrientation.Normalize()

        'Definisco il vettore di orientazione
        cVecHitNormOrientation.SetPosition(1, 0, 0)

        'Definisco il vettore di base
        cVecBase = New ICVector4d
        cVecBase.SetPosition(0, 0, 0)

        'Allineo il vettore della normale sulla faccia al vettore di base
        cMatBase = New ICMatrix4d
        cMatBase.SetRotationFromPtAndVecToPtAndVec(cVecBase, cVecHitNormOrientation, cVecHitOrigin, cVecPosOrientation)

        cIcShape = New ICShape
        cIcShape.Shape = Hook.HitElement.Part(False)
        cMatBaseVecConstraint = cIcShape.SizeboxToParentTransform

        'Applicando cIcShape.SizeboxToParentTransform 
        'si ottine una matrice che rota della medesma quantità al mondo del padre dell'elemento selezionato
        cMatBase.MultiplySelfByMatrix(cMatBaseVecConstraint)

        'Estraigo le componenti della matrice di traslazione
        cMatBase.GetTranslation(dX, dY, dz)

        'Estraigo le componenti di rotazione della matrice
        cMatBase.GetAxisAndAngle(dRX, dRY, dRz, dAngleRad)

        ' With a fixed X reference, a normal along -X is colinear-opposite. The normal is carried
        ' into the parent frame as a direction by transforming it as a point and subtracting the
        ' transformed origin, and cMatBase becomes a 180-degree rotation about that direction.
        ' Only the axis and angle are re-read, so dX, dY and dz still come from the composed
        ' matrix above.
        If cVecPosOrientation.GetColinearStatus(cVecHitNormOrientation) = ICVector4d.ICColinearStatus.IC_VEC_COLINEAR_OPPOSITE Then
            Dim cVecParentOrigin As ICVector4d = cMatBaseVecConstraint.MultiplyByPoint(cVecBase)
            cVecPosOrientation = cMatBaseVecConstraint.MultiplyByPoint(cVecPosOrientation)
            cVecPosOrientation.SetPosition(cVecPosOrientation.X - cVecParentOrigin.X, cVecPosOrientation.Y - cVecParentOrigin.Y, cVecPosOrientation.Z - cVecParentOrigin.Z)
            cMatBase.SetRotationAboutArbitraryAxis(cVecPosOrientation, 180, True)
            cMatBase.GetAxisAndAngle(dRX, dRY, dRz, dAngleRad)
        End If


        'Verificando che la matrice di rotazione calcolata sia equivalente a quella sizebox del padre, posso applicare la sua proiezione al punto selezionato
        If cMatBaseVecConstraint.IsMatrixEqual(cMatBase) Then
            cVecPos4d = cMatBaseVecConstraint.MultiplyByPoint(cVecHitOrigin)
            cVecPos4d.GetPosition(dX, dY, dz)
        End If

        If m_objShapeParent Is m_objShapeParent.Page.shape Then

            Curved.TransformLocalPosToGlobal(objHitShape.part(False), dX, dY, dz, dRX, dRY, dRz, dAngleRad)

        End If

        cVecPos.SetPosition(dX, dY, dz)
        cVecRot.SetPosition(dRX, dRY, dRz)
        dAngle = dAngleRad

    End Sub

#Region "Ex"

    ''' <summary>
    ''' Gets the part body for objShape, stores it in the shared field m_cIZBody and, if iIDFace is
    ''' one of its faces, moves cSelPoint onto that face's closest vertex. Returns True only when a
    ''' vertex was chosen; otherwise cSelPoint is left as passed.
    ''' </summary>
    Private Function GetClosedVertex(ByVal objShape As Object, ByVal iIDFace As Integer, ByRef cSelPoint As ICVector4d) As Boolean

        Dim bRet As Boolean = False
        Dim cIZElm As ICApiIronCAD.IZElement

        Dim cIZPartElm As ICApiIronCAD.IZPart
        Dim cIZBodyFace As ICApiIronCAD.IZBodyFace
        Dim cIZBodyVertex As ICApiIronCAD.IZBodyVertex

        cIZElm = Utils.XformShapeToIZElement(objShape)
        cIZPartElm = cIZElm
        m_cIZBody = cIZPartElm.GetBody(True)

        Dim bFind As Boolean = False
        Dim avFaces = m_cIZBody.GetFaceIds

        For i As Integer = 0 To UBound(avFaces, 1)

            If iIDFace = avFaces(i) Then bFind = True : Exit For

        Next

        If bFind Then

            ' The same body object is used through its face and vertex interfaces.
            cIZBodyFace = m_cIZBody
            Dim avFaceVer = cIZBodyFace.GetFaceVertexIds(iIDFace)

            cIZBodyVertex = m_cIZBody

            Dim dDist As Double
            Dim iRowVert As Integer = -1

            For i As Integer = 0 To UBound(avFaceVer, 1)

                Dim avVerPos = cIZBodyVertex.GetPosition(avFaceVer(i))
                ' Vertex positions are multiplied by 1000 to match the selection point, both here
                ' and in the snapped result. The strict less-than keeps the first of equally close
                ' vertices; for example, distances 5, 3, 3 select index 1.
                Dim dTempDist = Utils.GetPointDistance(cSelPoint.X, cSelPoint.Y, cSelPoint.Z, avVerPos(0) * 1000, avVerPos(1) * 1000, avVerPos(2) * 1000)
                If i = 0 Then
                    dDist = dTempDist : iRowVert = i
                Else
                    If dTempDist < dDist Then dDist = dTempDist : iRowVert = i
                End If

            Next

            ' iRowVert stays -1 only when the loop above runs no iterations.
            If iRowVert >= 0 Then
                Dim avVerPos = cIZBodyVertex.GetPosition(avFaceVer(iRowVert))
                cSelPoint.X = avVerPos(0) * 1000
                cSelPoint.Y = avVerPos(1) * 1000
                cSelPoint.Z = avVerPos(2) * 1000
                bRet = True
            End If

        End If

        GetClosedVertex = bRet
    End Function

#End Region

#End Region


    ''' <summary>
    ''' Fills placeholders in a code expression: &lt;H&gt;, &lt;L&gt; and &lt;S&gt; become the panel
    ''' dimensions rounded by CInt, &lt;T&gt; the material type, &lt;N&gt; the part name and
    ''' &lt;C&gt; the name of an enclosing cabinet. Nothing or an empty string gives an empty
    ''' result, and other text is trimmed first.
    ''' </summary>
    Private Function EvaluateCodeExpression(ByVal strExpr As String) As String

        Dim strExprRet As String

        EvaluateCodeExpression = ""
        If strExpr Is Nothing Then Exit Function

        strExprRet = ""
        If strExpr <> "" Then
            '{Clean the Expression from enter white space}
            strExprRet = strExpr.Trim

            ' CInt rounds halves to even, so 720.5 becomes "720" and 721.5 becomes "722".
            strExprRet = strExprRet.Replace("<H>", CStr(CInt(m_dblH)))
            strExprRet = strExprRet.Replace("<L>", CStr(CInt(m_dblL)))
            strExprRet = strExprRet.Replace("<S>", CStr(CInt(m_dblS)))
            strExprRet = strExprRet.Replace("<T>", m_strMaterialType)
            ' Without a part panel, <N> is left in the text.
            If Not m_objPartPanel Is Nothing Then strExprRet = strExprRet.Replace("<N>", m_objPartPanel.name)

            'Verifico che l'espressione richieda il nome di un Cabinet
            If strExprRet.Contains("<C>") Then

                ' If resolving the panel shape or its parent throws, the outer catch leaves <C>
                ' unreplaced.
                Try

                    Dim tshPanel = Utils.XformIZElementToTShape(m_objPartPanel.application.activepage, m_cIZPanelElm)
                    Dim cabinetHook = tshPanel.parent

                    Dim strCabinetName As String = ""

                    Try

                        ' The walk up the parents has no exit condition and ends only when an
                        ' access inside it throws, caught just below. Each cabinet assembly met
                        ' overwrites the name, so the outermost one wins; if none is met, <C> is
                        ' replaced by an empty string.
                        Do While (True)

                            If Utils.IsAssemblyCabinet(cabinetHook.instanceshape) Then
                                strCabinetName = cabinetHook.instanceshape.name
                            End If

                            cabinetHook = cabinetHook.parent

                        Loop

                    Catch ex As Exception

                    End Try

                    strExprRet = strExprRet.Replace("<C>", strCabinetName)

                Catch ex As Exception

                End Try
            End If
        End If

        EvaluateCodeExpression = strExprRet

    End Function
End Class
