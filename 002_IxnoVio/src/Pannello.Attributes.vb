' Saves a panel's settings as named attributes on its CAD element and loads them back, reads the
' panel's length, height and thickness, and picks its two cover faces. SetPanelAttributes writes
' each field through SetAttrib into the "GARDENIAPanello" set, and GetPanelAttributes reads the
' same names back through GetAttrib, so the two methods must use matching names and compatible
' value formats. Sizes come from the first child's parameters when loading, or in
' GetPanelDimensions from the size box or the GetPanelParam getters. populateCovers and
' resetColorOfFaces work on the body of m_cIZPanelElm, so that element must be set before they
' run. Except in GetPanelDimensions, which shows an error box, caught errors are ignored.
#Region "Option and Imports statements"
Option Strict Off
Option Explicit On
Imports System.Math
Imports IronCADCOMInterop
Imports IxnoVio.Utils
Imports System.Drawing
Imports IxnoVio.ShapesLibrary
Imports IxnoVio.CRXMLManagment
Imports IxnoVio.ICADGeneralFunction
Imports IxnoVio.ICADModellerGeneralFunction
Imports IxnoVio.ConstantLibrary.EyeSketchPlaneCostants
#End Region

Partial Public Class Pannello
#Region "GetSet Methods and other data of the Class Pannello"


#Region "Attributes Management"

    ''' <summary>
    ''' Writes the panel fields to the "GARDENIAPanello" attribute set, creating the set when absent.
    ''' Any error stops the remaining writes silently, so the set may be only partly updated.
    ''' </summary>
    Private Sub SetPanelAttributes()
        ' The outer Try ends every remaining write at the first exception, so any attribute after
        ' the failing one keeps its previous stored value.
        Try
            If Not Me.m_cIZPanelElm Is Nothing Then

                Dim cIZAttrMgr As interop.ICApiIronCAD.IZAttributeMgr = Me.m_cIZPanelElm.AttributeMgr

                Dim cIZAttrSet As interop.ICApiIronCAD.IZAttributeSet = Nothing

                ' GetAttributeSet may throw when the set is missing; the exception is swallowed so
                ' that the set is created below instead.
                Try
                    cIZAttrSet = cIZAttrMgr.GetAttributeSet("GARDENIAPanello")
                Catch Ex As Exception

                End Try

                If cIZAttrSet Is Nothing Then
                    cIZAttrSet = cIZAttrMgr.CreateAttributeSet("GARDENIAPanello")
                End If

                ' If no set is available even after creation, nothing is written and the method
                ' returns quietly.
                If Not cIZAttrSet Is Nothing Then

                    ' Each field is stored under a fixed name that GetPanelAttributes reads back,
                    ' so renaming one here without renaming it there loses the value on reload.
                    SetAttrib(cIZAttrSet, "MaterialCategory", m_strCatMaterial)
                    SetAttrib(cIZAttrSet, "Material", m_strMateriale)
                    SetAttrib(cIZAttrSet, "MaterialType", m_strMaterialType)
                    SetAttrib(cIZAttrSet, "Category", m_strCategory)
                    SetAttrib(cIZAttrSet, "UnitOfMeasure", m_iUnitOfMeasure)
                    SetAttrib(cIZAttrSet, "CurvedPanel", m_bCurvedPanel)
                    SetAttrib(cIZAttrSet, "AngleLat", m_iAngleLat)

                    SetAttrib(cIZAttrSet, "ApplyTexture", m_bApplyTexture)
                    SetAttrib(cIZAttrSet, "OverDimOptionH", m_iIDOverDimH)
                    SetAttrib(cIZAttrSet, "OverDimOptionL", m_iIDOverDimL)
                    SetAttrib(cIZAttrSet, "OverDimOptionS", m_iIDOverDimS)
                    SetAttrib(cIZAttrSet, "OverDimValueH", m_strOverDimH)
                    SetAttrib(cIZAttrSet, "OverDimValueL", m_strOverDimL)
                    SetAttrib(cIZAttrSet, "OverDimValueS", m_strOverDimS)
                    SetAttrib(cIZAttrSet, "Texture", m_strTexture)

                    SetAttrib(cIZAttrSet, "Transparency", m_iTransparency)
                    SetAttrib(cIZAttrSet, "UnitPrice", m_dUnitPrice)
                    SetAttrib(cIZAttrSet, "CodeExpression", m_strCodeExpression)
                    SetAttrib(cIZAttrSet, "DescrExpression", m_strDescrExpression)
                    SetAttrib(cIZAttrSet, "Discard", m_dDiscard)
                    SetAttrib(cIZAttrSet, "GrainDirection", m_iSensoVena)
                    SetAttrib(cIZAttrSet, "IDConfiguration", m_lIDConfig)

                    ' Departments are flattened to one string with a separator after each entry,
                    ' e.g. {"A", "B"} gives "A;B;", and a Nothing array gives "".
                    Dim _strDeps As String = ""

                    If (m_strDepartments IsNot Nothing) Then
                        For i As Integer = 0 To m_strDepartments.Length - 1
                            _strDeps = _strDeps + m_strDepartments(i) + ";"
                        Next
                    End If

                    SetAttrib(cIZAttrSet, "Departments", _strDeps)

                    ' Chamfers are taken from the chamfer getters at write time rather than from
                    ' stored fields; the loader reads them back into the taper fields.
                    Dim _iTemp As Integer = GetUpperEdgeChamfer()
                    SetAttrib(cIZAttrSet, "UpperChamfer", _iTemp)
                    _iTemp = GetBottomEdgeChamfer()
                    SetAttrib(cIZAttrSet, "BottomChamfer", _iTemp)
                    Dim _iTempL As Integer           'LeftChamfer (if you look the panel from Up )
                    Dim _iTempR As Integer           'RightChamfer (if you look the panel from Up )
                    ' GetLateralEdgeChamfer fills both ByRef locals in one call, left first and
                    ' then right.
                    GetLateralEdgeChamfer(_iTempL, _iTempR)
                    SetAttrib(cIZAttrSet, "LeftChamfer", _iTempL)
                    SetAttrib(cIZAttrSet, "RightChamfer", _iTempR)

                    SetAttrib(cIZAttrSet, "IDCoverRef", m_iCoverRef)
                    SetAttrib(cIZAttrSet, "IDBorderRef", m_iBorderRef)

                End If

            End If

        Catch Ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Writes one attribute and replaces any existing value of that name. Item may throw or return
    ''' Nothing for a missing name, and either way the attribute is then added. An existing
    ''' attribute is deleted and added again rather than edited in place. Any failure in Delete or
    ''' Add is swallowed, which leaves the attribute absent or unchanged.
    ''' </summary>
    Private Sub SetAttrib(ByVal cIZAttrSet As interop.ICApiIronCAD.IZAttributeSet, ByVal strName As String, ByVal value As Object)
        Dim cIZAttr As interop.ICApiIronCAD.IZAttribute = Nothing

        Try
            Try
                cIZAttr = cIZAttrSet.Item(strName)
            Catch Ex As Exception

            End Try
            If cIZAttr Is Nothing Then
                cIZAttrSet.Add(strName, value, False)
            Else
                cIZAttrSet.Delete(strName)
                cIZAttrSet.Add(strName, value, False)
            End If

        Catch Ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Loads every field written by SetPanelAttributes back from the "GARDENIAPanello" set, then
    ''' reads the panel sizes. Errors are swallowed.
    ''' </summary>
    Private Function GetPanelAttributes(ByVal cIZelem As interop.ICApiIronCAD.IZElement) As Boolean
        GetPanelAttributes = False

        Try
            If Not cIZelem Is Nothing Then
                Dim cIZAttrMgr As interop.ICApiIronCAD.IZAttributeMgr = cIZelem.AttributeMgr
                ' Unlike the writer, a throwing GetAttributeSet here jumps straight to the outer
                ' Catch and skips every field read.
                Dim cIZAttrSet As interop.ICApiIronCAD.IZAttributeSet = cIZAttrMgr.GetAttributeSet("GARDENIAPanello")

                If Not cIZAttrSet Is Nothing Then
                    ' Missing names come back from GetAttrib as "", so CStr gives "" and Val gives
                    ' 0; a missing UnitPrice, for example, loads as 0.
                    Me.m_strCategory = CStr(GetAttrib(cIZAttrSet, "Category"))
                    Me.m_strCatMaterial = CStr(GetAttrib(cIZAttrSet, "MaterialCategory"))
                    Me.m_strMateriale = CStr(GetAttrib(cIZAttrSet, "Material"))
                    Me.m_strMaterialType = CStr(GetAttrib(cIZAttrSet, "MaterialType"))
                    ' Val parses the leading number of the text, so "3" gives 3 and "abc" gives 0;
                    ' CInt then rounds to the nearest integer with ties to even, so 2.5 gives 2.
                    Me.m_iUnitOfMeasure = CInt(Val(GetAttrib(cIZAttrSet, "UnitOfMeasure")))
                    ' CBool of the "" returned for a missing attribute throws, so a missing
                    ' CurvedPanel or ApplyTexture stops loading here and leaves the later fields
                    ' and the success flag untouched.
                    m_bCurvedPanel = CBool(GetAttrib(cIZAttrSet, "CurvedPanel"))
                    m_iAngleLat = Val(GetAttrib(cIZAttrSet, "AngleLat"))

                    Me.m_bApplyTexture = CBool(GetAttrib(cIZAttrSet, "ApplyTexture"))
                    m_iIDOverDimH = CInt(Val(GetAttrib(cIZAttrSet, "OverDimOptionH")))
                    m_iIDOverDimL = CInt(Val(GetAttrib(cIZAttrSet, "OverDimOptionL")))
                    m_iIDOverDimS = CInt(Val(GetAttrib(cIZAttrSet, "OverDimOptionS")))
                    m_strOverDimH = CStr(GetAttrib(cIZAttrSet, "OverDimValueH"))
                    m_strOverDimL = CStr(GetAttrib(cIZAttrSet, "OverDimValueL"))
                    m_strOverDimS = CStr(GetAttrib(cIZAttrSet, "OverDimValueS"))
                    Me.m_strTexture = CStr(GetAttrib(cIZAttrSet, "Texture"))

                    Me.m_iTransparency = Val(GetAttrib(cIZAttrSet, "Transparency"))
                    Me.m_dUnitPrice = Val(GetAttrib(cIZAttrSet, "UnitPrice"))
                    Me.m_strCodeExpression = CStr(GetAttrib(cIZAttrSet, "CodeExpression"))
                    Me.m_strDescrExpression = CStr(GetAttrib(cIZAttrSet, "DescrExpression"))
                    Me.m_dDiscard = Val(GetAttrib(cIZAttrSet, "Discard"))
                    Me.m_iSensoVena = CInt(Val(GetAttrib(cIZAttrSet, "GrainDirection")))               'Grain Direction
                    m_iBottomTaper = CInt(Val(GetAttrib(cIZAttrSet, "UpperChamfer")))           'Upper part taper amount ( 0 = No chamfer -  1 Chamfer #1 - 2 Chamfer #2 - 3 Chamfer #3)
                    m_iTopTaper = CInt(Val(GetAttrib(cIZAttrSet, "BottomChamfer")))
                    m_iLeftTaper = CInt(Val(GetAttrib(cIZAttrSet, "LeftChamfer")))
                    m_iRightTaper = CInt(Val(GetAttrib(cIZAttrSet, "RightChamfer")))

                    m_lIDConfig = CLng(Val(GetAttrib(cIZAttrSet, "IDConfiguration")))

                    m_iCoverRef = CInt(Val(GetAttrib(cIZAttrSet, "IDCoverRef")))
                    m_iBorderRef = CInt(Val(GetAttrib(cIZAttrSet, "IDBorderRef")))

                    Dim _strDeps As String = CStr(GetAttrib(cIZAttrSet, "Departments"))

                    ' Empty entries are dropped: "A;B;" gives {"A", "B"}, and an empty or missing
                    ' value gives an empty array.
                    m_strDepartments = _strDeps.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)

                    ' Reached only when every read above succeeded.
                    GetPanelAttributes = True
                End If
            End If

        Catch Ex As Exception
        End Try

        ' Runs even when the attribute set was absent or loading failed; if cIZelem is Nothing,
        ' the first call throws and the sizes keep their old values.
        Try
            ' The sizes come from the parameters named L, H and S on the element's first child,
            ' not from the element itself.
            Dim _oFirstChild As interop.ICApiIronCAD.IZElement = cIZelem.GetFirstChild
            Dim _SceneElement As interop.ICApiIronCAD.IZSceneElement = _oFirstChild
            Dim _ZParamMgr As interop.ICApiIronCAD.ZParameterMgr = _SceneElement.ParameterMgr
            Dim _ZParameter As interop.ICApiIronCAD.IZParameter

            _ZParameter = _ZParamMgr.GetParameterByName("L")
            ' Parameter values are scaled by 1000, so a value of 0.6 gives 600.
            Me.m_dblL = _ZParameter.Value * 1000

            _ZParameter = _ZParamMgr.GetParameterByName("H")
            Me.m_dblH = _ZParameter.Value * 1000


            _ZParameter = _ZParamMgr.GetParameterByName("S")
            Me.m_dblS = _ZParameter.Value * 1000


        Catch Ex As Exception
        End Try

        ' Every path that reaches this point returns True, whatever was loaded above.
        Return True

    End Function

    ''' <summary>
    ''' Returns the stored value, or "" when the name is missing, the lookup throws or the set is
    ''' Nothing; callers convert that "" with CStr or Val.
    ''' </summary>
    Private Function GetAttrib(ByVal cIZAttrSet As interop.ICApiIronCAD.IZAttributeSet, ByVal strName As String) As Object
        GetAttrib = ""
        Try
            Dim cIZAttr As interop.ICApiIronCAD.IZAttribute

            cIZAttr = cIZAttrSet.Item(strName)
            If Not cIZAttr Is Nothing Then
                GetAttrib = cIZAttr.AttributeValue
            End If
        Catch Ex As Exception
        End Try


    End Function

    Private Sub GetPanelDimensions()
        Try
            Dim osbcSizeBox = m_objShapePanel.Components(EyeShapeComponentTypes.triSizeBox).Item(1)
            ' The sizes come from the size box only when all three hide-handle flags equal 1;
            ' otherwise the GetPanelParam getters supply them. And evaluates all three flags, so a
            ' failure reading any one of them lands in the Catch.
            If osbcSizeBox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideHeightHandles).Value = 1 And osbcSizeBox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideLengthHandles).Value = 1 And osbcSizeBox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideWidthHandles).Value = 1 Then
                If Not m_bPanelBySection Then
                    GetSizeboxDimension(m_objShapePanel, m_dblL, m_dblH, m_dblS)
                Else
                    ' For a panel built by section, the first and third outputs are swapped, so
                    ' the size box's first dimension goes to S and its third to L.
                    GetSizeboxDimension(m_objShapePanel, m_dblS, m_dblH, m_dblL)
                End If
            Else
                m_dblH = GetPanelParam_H()
                m_dblL = GetPanelParam_L()
                m_dblS = GetPanelParam_S()
            End If
        Catch ex As Exception
            ' Unlike the other methods, a failure here is reported to the user; the fields keep
            ' whatever values they held before the exception.
            MessageBox.Show("Impossible to get the SizeBox Component" + vbCrLf + "The Panel is corrupted", "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Sub that returns the faces of a part to the standard finish of the part
    ''' </summary>
    Private Sub resetColorOfFaces()

        ' Nothing outside the loop is guarded, so a Nothing element or a failing body lookup
        ' propagates to the caller.
        Dim i As Integer
        Dim cIZPartCopy As interop.ICApiIronCAD.IZPart
        Dim cIZBodyCopy As interop.ICApiIronCAD.IZBody
        Dim cIZBodyFaceCopy As interop.ICApiIronCAD.IZBodyFace
        Dim vFacesArray As Object
        cIZPartCopy = Me.m_cIZPanelElm
        cIZBodyCopy = cIZPartCopy.GetBody(True)
        cIZBodyFaceCopy = cIZBodyCopy
        ' The face ids are walked from index 0 to UBound, so every id the body returns is visited.
        vFacesArray = cIZBodyCopy.GetFaceIds
        Dim cSurfaceFinish As interop.ICApiIronCAD.ZSurfaceFinish
        For i = 0 To UBound(vFacesArray)
            cSurfaceFinish = Nothing
            Try
                ' Faces for which no finish is returned are skipped, and a face that throws is
                ' skipped without stopping the loop.
                cSurfaceFinish = cIZBodyFaceCopy.GetSurfaceFinish(CInt(vFacesArray(i)), False)
                If Not cSurfaceFinish Is Nothing Then

                    ' The part's finish is fetched again for each face and passed to Copy on that
                    ' face's finish.
                    Dim cNewSurfaceFinish As interop.ICApiIronCAD.ZSurfaceFinish = cIZPartCopy.SurfaceFinish

                    cSurfaceFinish.Copy(cNewSurfaceFinish)
                End If
            Catch ex As Exception

            End Try
        Next i

    End Sub

    Private Function populateCovers() As Boolean

        If (Me.m_cIZPanelElm Is Nothing) Then
            ' Returning Nothing from a Boolean function yields False.
            Return Nothing
        End If

        Try 'Populate data on upLeft cover (the first cover of the Cover Array)
            ' When the top is reversed, faces are compared by area only; otherwise only faces
            ' pointing along the reference normal or its opposite count.
            Dim bIsTopReversed As Boolean = False
            If (Not m_objPartPanel Is Nothing) Then
                bIsTopReversed = IsTopReversedInConfiguration4(Me.m_objPartPanel)
            End If

            Dim cIZPartPanelCopy As interop.ICApiIronCAD.IZPart
            Dim cIZBodyFaceCopy As interop.ICApiIronCAD.IZBodyFace
            Dim vFaceArray As Object
            Dim nIndex As Integer
            cIZPartPanelCopy = m_cIZPanelElm

            Me.m_cIZBody = cIZPartPanelCopy.GetBody(True)

            cIZBodyFaceCopy = Me.m_cIZBody
            Dim cMathP As interop.ICApiIronCAD.ZMathPoint = Nothing
            Dim cNormalVector As interop.ICApiIronCAD.ZMathVector = Nothing
            vFaceArray = Me.m_cIZBody.GetFaceIds

            Dim Normal As New ICAOCommon.ICVector4d

            ' The reference normal is +X for an ordinary panel and +Y when m_bPanelAssDoor is set.
            If Not Me.m_bPanelAssDoor Then
                Normal.SetPosition(1, 0, 0)
            Else
                Normal.SetPosition(0, 1, 0)
            End If

            Me.m_cCovers(0) = Nothing
            Me.m_cCovers(1) = Nothing
            ' Both covers are recreated on every call, so earlier face assignments are discarded.
            Me.m_cCovers(0) = New Cover(Me, 0)
            Me.m_cCovers(1) = New Cover(Me, 1)
            'determine the first surface (UPLEFT)
            Dim dArea As Double
            ' Because the search starts at 0, a face is chosen only if its area is positive; if no
            ' face qualifies, the cover keeps the face id its constructor set.
            Dim dMaxArea As Double = 0
            For nIndex = 0 To UBound(vFaceArray)
                ' GetFaceMidInfo fills the face's midpoint and normal through its ByRef arguments.
                cIZBodyFaceCopy.GetFaceMidInfo(vFaceArray(nIndex), cMathP, cNormalVector)
                If (bIsTopReversed = True) Then
                    Dim cIZFace As interop.ICApiIronCAD.IZFace = cIZBodyFaceCopy.GetFace(vFaceArray(nIndex))
                    Dim dAreaMax As Double
                    ' GetArea with tolerance 0.001 fills two area values, and the second one is
                    ' the value compared.
                    cIZFace.GetArea(0.001, dAreaMax, dArea)
                    If (dArea > dMaxArea) Then
                        Me.m_cCovers(0).BodyFaceID = vFaceArray(nIndex)

                        Dim Norm As New ICAOCommon.ICVector4d
                        ' In this mode the cover keeps the face's measured normal, which need not
                        ' lie along an axis.
                        Norm.SetPosition(cNormalVector.X, cNormalVector.Y, cNormalVector.Z)

                        Me.m_cCovers(0).FaceNormal = Norm
                        dMaxArea = dArea
                    End If
                Else
                    ' Components are rounded to two decimals before comparing, so (0.999, 0.004,
                    ' 0) counts as (1, 0, 0) while (0.99, 0.14, 0) does not.
                    If ((Math.Round(cNormalVector.X, 2) = Normal.X) And (Math.Round(cNormalVector.Y, 2) = Normal.Y) And (Math.Round(cNormalVector.Z, 2) = Normal.Z)) Then
                        Dim cIZFace As interop.ICApiIronCAD.IZFace = cIZBodyFaceCopy.GetFace(vFaceArray(nIndex))
                        Dim dAreaMax As Double
                        cIZFace.GetArea(0.001, dAreaMax, dArea)
                        If (dArea > dMaxArea) Then
                            Me.m_cCovers(0).BodyFaceID = vFaceArray(nIndex)
                            ' This cover stores the reference vector itself, not the measured
                            ' normal.
                            Me.m_cCovers(0).FaceNormal = Normal
                            dMaxArea = dArea
                        End If
                    End If
                End If
            Next nIndex
            ' The maximum is reset so that the second pass looks for its own largest face.
            dMaxArea = 0
            For nIndex = 0 To UBound(vFaceArray)
                cIZBodyFaceCopy.GetFaceMidInfo(vFaceArray(nIndex), cMathP, cNormalVector)
                If (bIsTopReversed = True) Then
                    Dim cIZFace As interop.ICApiIronCAD.IZFace = cIZBodyFaceCopy.GetFace(vFaceArray(nIndex))
                    Dim dAreaMax As Double
                    cIZFace.GetArea(0.001, dAreaMax, dArea)
                    ' Excluding cover 0's face keeps the two covers distinct; with areas 600, 600
                    ' and 20, the second 600 face is picked.
                    If (dArea > dMaxArea And vFaceArray(nIndex) <> Me.m_cCovers(0).BodyFaceID) Then
                        Me.m_cCovers(1).BodyFaceID = vFaceArray(nIndex)
                        Dim Norm As New ICAOCommon.ICVector4d
                        Norm.SetPosition(cNormalVector.X, cNormalVector.Y, cNormalVector.Z)
                        Me.m_cCovers(1).FaceNormal = Norm
                        dMaxArea = dArea
                    End If
                Else
                    ' The second cover must point the opposite way to the reference, e.g. -X for
                    ' an ordinary panel.
                    If ((Math.Round(cNormalVector.X, 2) = -Normal.X) And (Math.Round(cNormalVector.Y, 2) = -Normal.Y) And (Math.Round(cNormalVector.Z, 2) = -Normal.Z)) Then
                        Dim cIZFace As interop.ICApiIronCAD.IZFace = cIZBodyFaceCopy.GetFace(vFaceArray(nIndex))
                        Dim dAreaMax As Double
                        cIZFace.GetArea(0.001, dAreaMax, dArea)
                        If (dArea > dMaxArea And vFaceArray(nIndex)) Then
                            Me.m_cCovers(1).BodyFaceID = vFaceArray(nIndex)
                            Dim Norm As New ICAOCommon.ICVector4d
                            Norm.SetPosition(cNormalVector.X, cNormalVector.Y, cNormalVector.Z)

                            ' Here the measured normal is stored, unlike the first cover in the
                            ' non-reversed case.
                            Me.m_cCovers(1).FaceNormal = Norm
                            dMaxArea = dArea
                        End If
                    End If
                End If
            Next nIndex

            ' Returns True once both passes finish; an exception falls through to the end of the
            ' function, which returns False.
            Return True
        Catch ex As Exception
        End Try
    End Function
#End Region

#End Region

End Class
