' Turns existing solids into parametric generic panels, either interactively for one shape through
' a dialog or in bulk for every compound shape in the current selection. Both paths measure the
' part's bounding box into the shared L, H and S fields and read cover and border info before
' anything is created. CreateGenericPanel then writes BOM data and attaches the behavior to
' whatever m_objPartPanel holds, so that field and the sizes must be set first. The bulk path also
' wraps each part in a new assembly, adds S, H and L length parameters and applies the surface
' finish.
Imports ICADComInterop = interop.ICApiIronCAD
Imports IronCADCOMInterop
Imports CXLib_Jalsario_Box
Imports ICAOCommon
Imports CXToolBox
Imports System.Math
Imports System.Runtime.InteropServices


Partial Public Class Generic

    'GARDENIA data 
    '=============================================

    '=================================================================

    Public Sub StartCreationOfGenericPanel(ByVal objShape As Object)
        ' The field is assigned before the check, so m_objPartPanel points at this shape even when
        ' the sub exits because it is already a panel.
        m_objPartPanel = objShape 'the part is the shape holder
        If IsShapeAPanel((m_objPartPanel)) = True Then
            Exit Sub
        End If

        Dim objApp = objShape.application

        Dim ICADApp As interop.ICApiIronCAD.IZBaseApp = Nothing

        ' ZIronCADApp is tried first and ZInovateApp only if that left ICADApp Nothing; both
        ' failures are swallowed, so the dialog can receive Nothing.
        Try
            ICADApp = CType(objApp.ZIronCADApp, interop.ICApiIronCAD.IZBaseApp)
        Catch ex As Exception

        End Try
        Try
            If ICADApp Is Nothing Then ICADApp = CType(objApp.ZInovateApp, interop.ICApiIronCAD.IZBaseApp)
        Catch ex As Exception

        End Try

        Dim dblD1, dblD2, dblD3 As Double

        Try


            m_cIZPanelElm = XformShapeToIZElement(m_objPartPanel)

            Dim cIZPart = CType(m_cIZPanelElm, ICADComInterop.IZPart)

            m_cIZBody = cIZPart.GetBody

            ' The box is read as a min corner at indices 0-2 and a max corner at 3-5; each
            ' distance runs from the min corner along one axis and is scaled by 1000.
            Dim dblBBox = m_cIZBody.GetBoundingBox

            dblD1 = GetPointDistance(dblBBox(0), dblBBox(1), dblBBox(2), dblBBox(0), dblBBox(1), dblBBox(5)) * 1000  'z
            dblD2 = GetPointDistance(dblBBox(0), dblBBox(1), dblBBox(2), dblBBox(0), dblBBox(4), dblBBox(2)) * 1000  'y
            dblD3 = GetPointDistance(dblBBox(0), dblBBox(1), dblBBox(2), dblBBox(3), dblBBox(1), dblBBox(2)) * 1000  'x

            Dim cPoint0 As New ICVector4d
            Dim cPoint1 As New ICVector4d
            Dim cPoint2 As New ICVector4d

            cPoint0.SetPosition(0, 0, (CDbl(dblBBox(5)) - CDbl(dblBBox(2))) / dblD1 / 1000)
            cPoint1.SetPosition(0, (CDbl(dblBBox(4)) - CDbl(dblBBox(1))) / dblD2 / 1000, 0)
            cPoint2.SetPosition((CDbl(dblBBox(3)) - CDbl(dblBBox(0))) / dblD3 / 1000, 0, 0)


            ' The three extents are ranked: L is the largest, S the smallest, and H the one
            ' strictly between them.
            Dim dblMax As Double = Max(dblD1, dblD2)
            m_dblL = Max(dblMax, dblD3)

            Dim dblMin As Double = Min(dblD1, dblD2)
            m_dblS = Min(dblMin, dblD3)

            If (dblD1 > m_dblS And dblD1 < m_dblL) Then m_dblH = dblD1
            If (dblD2 > m_dblS And dblD2 < m_dblL) Then m_dblH = dblD2
            If (dblD3 > m_dblS And dblD3 < m_dblL) Then m_dblH = dblD3
            ' When no extent lies strictly between S and L, H falls back to L; e.g. 18, 2000, 2000
            ' gives S=18, H=L=2000, while 18, 600, 2000 gives H=600.
            If (m_dblH = 0) Then m_dblH = m_dblL
            GetPanelCoverBorderInfo(False)
        Catch ex As Exception
            ' Any failure in conversion, measuring or cover/border lookup ends the sub before the
            ' dialog is shown.
            Exit Sub
        End Try


        ' The dialog is modal and owned by the host window handle. It gets the host app, create
        ' mode rather than edit mode, and this instance, which gives it the fields just measured.
        Dim dlgGeneric_Instance As New dlgGeneric
        Dim objApplication = m_objPartPanel.application
        Dim iHandle As Integer = objApplication.hwnd
        Dim WinWrapper As New Win32HWNDWrapper(New IntPtr(iHandle))

        dlgGeneric_Instance.ICBaseApp() = ICADApp
        dlgGeneric_Instance.OnEdit = False
        dlgGeneric_Instance.GARDENIAPanel = Me

        dlgGeneric_Instance.ShowDialog(WinWrapper)

        ReDim m_tDCustoms(0) 'Custom create reinitializes custom data structure
    End Sub

    ''' <summary>
    ''' BOM information is written before the behavior tagged with CLASS_ID is attached to
    ''' m_objPartPanel.
    ''' </summary>
    Public Sub CreateGenericPanel()
        Call setBOMInformations()
        Call SetShapeBehavior(m_objPartPanel, CLASS_ID)
    End Sub
    Public Sub CreateGenericPanelsBySelection(ByVal strMaterialCategory As String,
                                                ByVal strMaterialName As String,
                                                ByVal strMaterialType As String,
                                                ByVal bApplyTexture As Boolean)
        ' An empty selection does nothing. The material fields and populatePanelInformations are
        ' set once and shared by every shape in the loop.
        If (m_objPage.SelectedItems(IronCADCOMInterop.EyeSelectedItemsTypes.triTreeShape).Count > 0) Then

            m_strMateriale = strMaterialName
            m_strMaterialType = strMaterialType
            m_strCatMaterial = strMaterialCategory
            populatePanelInformations(strMaterialCategory, m_strMateriale, Me)

            m_strMaterialType = strMaterialType
            m_bApplyTexture = bApplyTexture

            Dim iNumSelectedShapes As Integer = m_objPage.SelectedItems(IronCADCOMInterop.EyeSelectedItemsTypes.triTreeShape).count
            ' Selection items are 1-based. Only items whose instance shape is a compound shape are
            ' processed; any others are skipped silently.
            For iCount = 1 To iNumSelectedShapes
                Dim objShapeReference = m_objPage.SelectedItems(IronCADCOMInterop.EyeSelectedItemsTypes.triTreeShape).item(iCount)

                Dim bReferencedShape As Boolean = (objShapeReference.instanceshape.type = IronCADCOMInterop.EyeShapeTypes.triCompoundShape)

                Dim objShapeToCheck As Object

                If bReferencedShape Then

                    objShapeReference = m_objPage.SelectedItems(IronCADCOMInterop.EyeSelectedItemsTypes.triTreeShape).item(iCount)

                    objShapeToCheck = objShapeReference

                    m_objPartPanel = objShapeToCheck.instanceshape

                    ' Shapes that are already panels or generic panels are skipped, so running the
                    ' command twice does not convert them again.
                    Dim bValidShape As Boolean = Not IsShapeAPanel(m_objPartPanel) And Not IsShapeAGenericPanel(m_objPartPanel) 'just check that this is not a panel

                    If bValidShape Then

                        'Fix grouped error 20140122
                        m_cIZPanelElm = XFormTShapeToIZElement(objShapeToCheck)

                        Dim cIZPart = CType(m_cIZPanelElm, ICADComInterop.IZPart)

                        m_cIZBody = cIZPart.GetBody

                        Dim dblBBox = m_cIZBody.GetBoundingBox

                        Dim dblD1 As Double = GetPointDistance(dblBBox(0), dblBBox(1), dblBBox(2), dblBBox(0), dblBBox(1), dblBBox(5)) * 1000  'z
                        Dim dblD2 As Double = GetPointDistance(dblBBox(0), dblBBox(1), dblBBox(2), dblBBox(0), dblBBox(4), dblBBox(2)) * 1000  'y
                        Dim dblD3 As Double = GetPointDistance(dblBBox(0), dblBBox(1), dblBBox(2), dblBBox(3), dblBBox(1), dblBBox(2)) * 1000  'x

                        Dim dblMax As Double = Max(dblD1, dblD2)
                        m_dblL = Max(dblMax, dblD3) 'length

                        Dim dblMin As Double = Min(dblD1, dblD2)
                        m_dblS = Min(dblMin, dblD3) 'thickness

                        ' H is reset for each shape so a middle size from the previous shape
                        ' cannot carry over.
                        m_dblH = 0
                        If (dblD1 > m_dblS And dblD1 < m_dblL) Then m_dblH = dblD1
                        If (dblD2 > m_dblS And dblD2 < m_dblL) Then m_dblH = dblD2
                        If (dblD3 > m_dblS And dblD3 < m_dblL) Then m_dblH = dblD3
                        If (m_dblH = 0) Then m_dblH = m_dblL
                        'code and description with this part's sizes
                        CodeExpression = m_strCodeExpression
                        DescrExpression = m_strDescrExpression

                        'Added Covers and Borders if exists, the are pointed as the last children in the part
                        GetPanelCoverBorderInfo(False)

                        'Modified for take into account the shape position
                        'Fix grouped error 20140122
                        Dim oUtils As New SceneUtils
                        ' The new assembly is created under the part's parent and takes the part's
                        ' position. The part then becomes its child and is moved to 0,0,0, so the
                        ' assembly carries the placement.
                        Dim oTopParent
                        oTopParent = oUtils.GetShapeParent(m_objPartPanel)

                        Dim objAssembly As Object
                        objAssembly = CreateNewAssembly(oTopParent)

                        Dim dblX, dblY, dblZ As Double

                        GetShapePosition(m_objPartPanel, dblX, dblY, dblZ)

                        SetShapePosition(objAssembly, dblX, dblY, dblZ)

                        Dim cIZElmParent As ICADComInterop.IZElement
                        cIZElmParent = XformShapeToIZElement(objAssembly)

                        Dim cIZAssembly As ICADComInterop.IZAssembly
                        cIZAssembly = cIZElmParent

                        cIZAssembly.AddChild(m_cIZPanelElm)
                        'Top parent position
                        SetShapePosition(m_objPartPanel, 0, 0, 0)


                        Try


                            Dim objParams As Object
                            Dim iNewL, iNewH, iNewS As Integer

                            ' The first parameters component is reused or one is added. Failures
                            ' while creating S, H and L are ignored, so the panel is still created
                            ' without them.
                            If m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Count = 0 Then
                                objParams = m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Add
                            Else
                                objParams = m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Item(1)
                            End If
                            iNewS = objParams.CreateNewParameter(IronCADCOMInterop.EyeParameterTypes.triParameterTypeLength, "S", m_dblS)
                            iNewH = objParams.CreateNewParameter(IronCADCOMInterop.EyeParameterTypes.triParameterTypeLength, "H", m_dblH)
                            iNewL = objParams.CreateNewParameter(IronCADCOMInterop.EyeParameterTypes.triParameterTypeLength, "L", m_dblL)
                        Catch ex As Exception

                        End Try


                        ' This runs after the parameters exist and works on the current
                        ' m_objPartPanel.
                        CreateGenericPanel()

                        'Set texture or color
                        If m_bApplyTexture Then
                            ' The part gets the stored texture, transparency and m_iSensoVena;
                            ' borders and covers then refresh their display texture, and errors
                            ' there are ignored.
                            SetSurfaceFinishOnPart(m_cIZPanelElm, m_strTexture, m_iTransparency, m_iSensoVena)

                            'Update the texture
                            'Borders
                            Try
                                If Not m_cBorders Is Nothing Then
                                    'Borders
                                    For iCount3 As Integer = 0 To m_cBorders.Length - 2
                                        m_cBorders(iCount3).UpdateDisplayTexture(m_bApplyTexture)
                                    Next

                                End If

                                'Covers
                                If Not m_cCovers Is Nothing Then
                                    'End Cover
                                    If Not m_cCovers(0) Is Nothing Then m_cCovers(0).UpdateDisplayTexture(m_bApplyTexture)
                                    'Start Cover
                                    If Not m_cCovers(1) Is Nothing Then m_cCovers(1).UpdateDisplayTexture(m_bApplyTexture)


                                End If


                            Catch ex As Exception

                            End Try


                        Else
                            ' Without a texture, the finish is applied with fixed arguments
                            ' instead of the stored texture settings.
                            SetSurfaceFinishOnPart(m_cIZPanelElm, "", 100, 0)
                        End If

                    End If

                End If

            Next

        End If

    End Sub
End Class
