Imports IronCADCOMInterop
Imports ICAOCommon
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports System.Collections
Imports JalsarioMain
Imports GARDENIASafeLib
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Windows.Forms


Partial Public Class Generic

    ' INFORMATION ABOUT THE OVERDIMENTIONS

    '*************************************************************************
    ' IronCAD INFORMATION
    '*************************************************************************

    '*************************************************************************
    ' PANEL GENERATION
    '*************************************************************************
    Public Sub CreateGenericPanel(objPage As Object, cIZElement As interop.ICApiIronCAD.IZElement, strMaterialCategory As String, _
                           strMaterialName As String, strMaterialType As String, bApplyTexture As Boolean)

        ' STORES INFORMATIONS RELATED TO THE CLASS
        m_objPage = objPage                     ' NEED TO GET THE DOCUMENT AND THEN THE ASSEMBLY
        m_cIZPanelElm = cIZElement
        m_strMateriale = strMaterialName
        m_strMaterialType = strMaterialType
        m_strCatMaterial = strMaterialCategory
        ' GETS INFORMATIONS ABOUT MASSES, CODE, DESCRIPTION AND MATERIAL TYPE 
        populatePanelInformations(strMaterialCategory, m_strMateriale, Me)
        ' The caller's material type is set again after populatePanelInformations, which receives
        ' Me. Whatever that call stored in this field is overwritten.
        m_strMaterialType = strMaterialType
        m_bApplyTexture = bApplyTexture

        ' RETRIEVES THE TSHAPE ASSOCIATED WITH THE PANEL
        Dim coTShape As Object = XformIZElementToTShape(m_objPage, cIZElement)
        m_objPartPanel = coTShape.instanceshape

        ' GETS THE DOCUMENT AND THEN THE ACTIVE ASSEMBLY WHERE THE PANEL HAS TO BE PLACED
        Dim objZIronCADApp As interop.ICApiIronCAD.IZBaseApp = Nothing
        Try
            objZIronCADApp = m_objPage.application.ZIronCADApp()
        Catch ex As Exception
            Try
                objZIronCADApp = m_objPage.application.ZInovateApp()
            Catch e As Exception
            End Try
        End Try
        ' If neither application accessor succeeds, no group is created and the panel stays where
        ' it is, ungrouped.
        If Not objZIronCADApp Is Nothing Then
            Dim objIronCadDoc As interop.ICApiIronCAD.IZSceneDoc = objZIronCADApp.ActiveDoc

            ' CREATES A GROUP AND SET THE MATRIX OF THE OBJECT TO THE SAME AS THE TSHAPE'S
            Dim cIZGroup As interop.ICApiIronCAD.IZAssembly = objIronCadDoc.CreateAssembly
            coTShape = XformIZElementToTShape(m_objPage, cIZGroup)
            ' The group takes the panel's current position before the panel is added and moved to
            ' 0,0,0, so the panel's former place is carried by the group.
            Dim dblXRef2# = 0
            Dim dblYRef2# = 0
            Dim dblZRef2# = 0
            GetShapePosition(m_objPartPanel, dblXRef2, dblYRef2, dblZRef2)
            SetShapePosition(coTShape.instanceshape, dblXRef2, dblYRef2, dblZRef2)

            ' INCLUDES THE PART IN THE GROUP AND SET THE POSITION OF THE PART
            cIZGroup.AddChild(m_cIZPanelElm)
            SetShapePosition(m_objPartPanel, 0, 0, 0)
        End If

        ' BOTTOM FACE
        Dim objPart As interop.ICApiIronCAD.IZPart = cIZElement
        m_cIZBody = objPart.GetBody(True)

        ' GET THE IZELEMENT ASSOCIATED TO THE COVERS AND THE BORDERS, THAT FOR SURE ARE VALORIZED
        GetPanelCoverBorderInfo(False)
        ' GET THE H, L AND S DIMENSIONS NEEDED TO POPULATE THE ATTRIBUTES OF EACH BORDER
        GetDimensionalValues()

        ' POPULATE BOM INFORMATION
        setBOMInformations()

        ' SET UP THE SHAPE'S UI BEHAVIOR
        SetShapeBehavior(m_objPartPanel, CLASS_ID)

        ' APPLY SURFACE TEXTURES
        If m_bApplyTexture = True Then
            ' APPLY TEXTURES
            SetSurfaceFinishOnPart(m_cIZPanelElm, m_strTexture, m_iTransparency, m_iSensoVena)
            ' One failure stops the remaining border and cover updates. The error is swallowed and
            ' creation goes on.
            Try
                If Not m_cBorders Is Nothing Then
                    For i As Integer = 0 To m_cBorders.Length - 2
                        m_cBorders(i).UpdateDisplayTexture(m_bApplyTexture)
                    Next
                End If
                If Not m_cCovers Is Nothing Then
                    If Not m_cCovers(0) Is Nothing Then
                        m_cCovers(0).UpdateDisplayTexture(m_bApplyTexture)
                    End If
                    If Not m_cCovers(1) Is Nothing Then
                        m_cCovers(1).UpdateDisplayTexture(m_bApplyTexture)
                    End If
                End If
            Catch ex As Exception
            End Try
        Else
            ' REMOVE THE TEXTURES APPLIED ON THE PANEL
            SetSurfaceFinishOnPart(m_cIZPanelElm, "", 100, 0)
        End If

        ' UPDATE THE FEATURES LINKED WITH THE BODY IN THE HISTORY TREE
        Try
            ' Failures refreshing the history tree are ignored.
            m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triHistory).Item(1).Shapes.Item(1).update()
        Catch ex As Exception
        End Try

    End Sub

    Public Sub TerminateClass(Optional ByVal bOnEdit As Boolean = False)

        Dim objShapeUtils As ICAOCommon.SceneUtils = New ICAOCommon.SceneUtils

        ' RESET ALL THE PRIVATE VARIABLES
        ReDim m_tDCustoms(0)
        ' TERMINATE COVERS
        m_cCovers(0) = Nothing
        m_cCovers(1) = Nothing

        ' TERMINATE BORDERS
        If Not m_cBorders Is Nothing Then
            For i As Integer = 0 To m_cBorders.Length - 1
                m_cBorders(i) = Nothing
            Next
            ' This leaves a one-element array holding Nothing rather than Nothing itself, so Is
            ' Nothing checks pass and the Length - 2 loops run zero times.
            ReDim m_cBorders(0)
        End If

        ' DELETE ALL THE FEATURE ASSOCIATED TO THE OBJECT, IF STILL PRESENT AND IF ON EDIT
        ' OTHERWISE THE POINTER TO THEM IS LOST FOREVER
        If bOnEdit Then
            ' The temporary assembly is deleted only when editing, and cleared so a second call
            ' does not delete it again. If deletion throws, the reference stays set.
            Try
                If Not m_objTmpAssembly Is Nothing Then
                    objShapeUtils.DeleteShape(m_objTmpAssembly)
                    m_objTmpAssembly = Nothing
                End If
            Catch ex As Exception
            End Try
        End If

        ' SET UNSUPPRESSED ALL THE FEATURE LINKED WITH THE PANEL
        Try
            ' Runs in every case and ignores failures.
            SetFeaturesSuppressedState(False)
        Catch ex As Exception
        End Try

        ' SET TO NOTHING ALL THE OBJECTS
        objShapeUtils = Nothing

    End Sub

    Public Sub RemoveHighlightPreview(bUnsuppress As Boolean)

        ' GETS THE PARENT OF THE PANEL, THAT SHOULD BE THE GROUP
        Dim cIZParent As interop.ICApiIronCAD.IZElement = m_cIZPanelElm.GetParent()
        ' This is expected to be the group created in CreateGenericPanel.
        Dim objGroup As Object = XformIZElementToTShape(m_objPage, cIZParent)

        ' RETRIEVES THE NUMBER OF CHILDREN
        Dim obj As Object, iNumOfChilds As Integer = objGroup.childshapes.count
        ' CYCLES THROUGH ALL THE SHAPES INSIDE THE GROUP, AND DELETE THE ONES THAT
        ' ARE GROUP AND THAT ARE MARKED AS TEMPORARY PANEL PREVIEW
        For i As Integer = iNumOfChilds To 1 Step -1
            obj = objGroup.childshapes.item(i)
            If obj.instanceshape.type = IronCADCOMInterop.EyeShapeTypes.triGroupShape Then
                ' Only groups carrying both markers are removed, leaving other children of the
                ' group untouched.
                If obj.instanceshape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Count > 0 Then
                    Dim objComp As Object = obj.instanceshape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).item(1)
                    ' And is not short-circuiting, so both variable names are read. Only the first
                    ' variable component is checked.
                    If objComp.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 0).Value = "JalsarioEng" _
                    And objComp.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 1).Value = "TEMP_PANEL_PREVIEW" Then
                        Dim cIZElement As interop.ICApiIronCAD.IZElement = XFormTShapeToIZElement(obj)
                        Try
                            ' Delete the Element
                            cIZElement.RemoveEx(False)
                        Catch ex As Exception
                        End Try
                    End If
                End If
            End If
        Next

        ' SET UNSUPPRESSED ALL THE FEATURE LINKED WITH THE PANEL
        If bUnsuppress Then
            Try
                SetFeaturesSuppressedState(False)
            Catch ex As Exception
            End Try
        End If
    End Sub

    '******************************************************************************
    ' SETS ALL THE BOM INFORMATIONS OF THE PART ASSOCIATED WITH THE CURRENT OBJECT
    '******************************************************************************
    Public Function setBOMInformations() As Boolean

        ' GET THE OBJECT AS A PART
        Dim cIZPart As interop.ICApiIronCAD.IZPart = m_cIZPanelElm

        ' SET THE BOM INFORMATIONS FOR THE PART
        cIZPart.BOMDescription = m_strDescr
        cIZPart.BOMPartNumber = m_strCodice

        ' SETS THE CATEGORY TO THE PART
        Dim cIZCustProps As interop.ICApiIronCAD.IZCustomPropMgr = m_cIZPanelElm.Item(True)
        Try
            If m_strCategory <> "" Then
                cIZCustProps.AddCustomProp(My.Resources.SN_CATEGORY, m_strCategory, True)
            Else
                ' An empty category is stored as "_" rather than an empty string.
                cIZCustProps.AddCustomProp(My.Resources.SN_CATEGORY, "_", True)
            End If
        Catch ex As Exception
        End Try

        ' SETS THE DATA FOR THE PANEL
        SetPanelData()

        ' SET THE BOM INFORMATION FOR THE COVERS
        m_cCovers(0).SetCoverInformation()
        m_cCovers(1).SetCoverInformation()

        ' CYCLE TROUGH ALL THE BORDERS, DELETE THE ATTRIBUTE SET IF IT EXISTS
        Dim cIZAttMgr As interop.ICApiIronCAD.IZAttributeMgr = m_cIZPanelElm.AttributeMgr
        ' Sets Border_1 to Border_25 are cleared. A missing set does not end the loop, but the
        ' first exception does, leaving later sets in place.
        For i As Integer = 1 To 25
            Dim cIZAttSet As interop.ICApiIronCAD.IZAttributeSet = Nothing
            Try
                cIZAttSet = cIZAttMgr.GetAttributeSet("Border_" & i)
                If Not cIZAttSet Is Nothing Then
                    cIZAttMgr.RemoveAttributeSet("Border_" & i)
                End If
            Catch ex As Exception
                Exit For
            End Try
        Next

        ' DELETE AND UPDATE BORDERS ATTRIBUTES
        For i As Integer = 0 To m_cBorders.Length - 2
            ' The bound stops one short of the end, so the last slot of m_cBorders is not
            ' processed. An array of length 1 gives no iterations.
            m_cBorders(i).SetBorderInformation()
        Next

        ' SETS THE ATTRIBUTES FOR THE PANEL
        SetPanelAttributes()

        ' UPDATE MATERIAL AND MASS DENSITY
        Try
            Dim cIZPartProperty As interop.ICApiIronCAD.IZPartProperty = m_cIZPanelElm
            ' Val reads the leading number of the version text, so "9.0" skips setting the
            ' material name.
            If Val(m_cIZPanelElm.Application.ApiVersion) >= 10 Then
                cIZPartProperty.SetMaterialName(m_strMateriale, False)
            End If
            ' Zero or negative density leaves the part's existing density unchanged.
            If m_dblDensity > 0 Then cIZPartProperty.MassDensity = m_dblDensity
        Catch ex As Exception
        End Try

        AddEDOToElm()

        Return True
    End Function

    Public Sub UpdateBorderInformations()
        ' DELETE AND UPDATE BORDERS ATTRIBUTES
        Dim cIZAttMgr As interop.ICApiIronCAD.IZAttributeMgr = m_cIZPanelElm.AttributeMgr
        ' CYCLE THROUGH ALL THE BORDERS, DELETE THE ATTRIBUTE SET IF IT EXISTS
        For i As Integer = 1 To 25
            Dim cIZAttSet As interop.ICApiIronCAD.IZAttributeSet = Nothing
            Try
                cIZAttSet = cIZAttMgr.GetAttributeSet("Border_" & i)
                If Not cIZAttSet Is Nothing Then
                    cIZAttMgr.RemoveAttributeSet("Border_" & i)
                End If
            Catch ex As Exception
                Exit For
            End Try
        Next
        For i As Integer = 0 To m_cBorders.Length - 2
            m_cBorders(i).SetBorderInformation()
        Next

    End Sub

    ''' <summary>
    ''' Returns this instance when attributes and BOM data are read, otherwise Nothing. The element
    ''' is stored only on success.
    ''' </summary>
    Public Function GetPanelFromIZelement(cIZelm As interop.ICApiIronCAD.IZElement) As Generic

        Dim objReturn As Generic = Nothing
        If GetPanelAttributes(cIZelm) Then
            If GetBOMInformation() Then
                m_cIZPanelElm = cIZelm
                objReturn = Me
            Else
                ' AN ERROR HAS OCCURRED GETTING THE BOM INFORMATION
            End If
        Else
            ' AN ERROR HAS OCCURRED GETTING THE ATTRIBUTES
        End If

        Return objReturn

    End Function

    Public Function GetTotalPrice() As Double

        Dim iUnitOfMeasureOfPanels As Integer
        Dim dQty As Double
        Dim dmtLX As Double = 0

        If getQuantity(iUnitOfMeasureOfPanels, dQty) = True Then
            ' Example: quantity 0.66 at unit price 20 gives 13.2.
            dmtLX = m_dUnitPrice * dQty
        End If

        Return dmtLX

    End Function

    Public Function getQuantity(ByRef iUM As Integer, ByRef dQty As Double) As Boolean

        Dim iUnitOfMeasureOfPanels As Integer
        Dim dMisuraH As Double
        Dim dMisuraL As Double
        Dim dMisuraS As Double
        Dim dmtLX As Double

        iUnitOfMeasureOfPanels = m_iUnitOfMeasure
        iUM = iUnitOfMeasureOfPanels

        If getMisuraSezionataOfPanel(dMisuraH, dMisuraL, dMisuraS) = False Then Return False

        Select Case iUnitOfMeasureOfPanels
            ' The quantity is 1 whatever the size or discard.
            Case 0
                '0 = EMPTY
                dQty = 1
            ' Example: cut length 800 with discard 5 gives 0.84 metres.
            Case 1
                '1 = PIECE
                dQty = (dMisuraL + (dMisuraL * m_dDiscard / 100)) / 1000
            Case 2
                ' 2 = SURFACE MTQ
                dmtLX = dMisuraH * dMisuraL / 1000000
                dQty = dmtLX + (dmtLX * m_dDiscard / 100)
            ' An unknown unit code reports failure, and GetTotalPrice then returns 0.
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Each ID adds the expression result evaluated with H, L and S. Example: H 600 with an
    ''' expression giving 10 yields 610 under ID 0 and 660 under ID 1 (percent). An ID outside 0 to
    ''' 2 leaves that output unchanged, which is 0 when called from getQuantity.
    ''' </summary>
    Public Function getMisuraSezionataOfPanel(ByRef dH As Double, ByRef dL As Double, ByRef dS As Double) As Boolean

        ' EVALUATE THE OVERDIMENTION OF HEIGHT
        Select Case m_iIDOverDimH
            Case 0
                ' MILLIMETERS
                dH = m_dblH + EvaluateExpression(m_strOverDimH, m_dblH, m_dblL, m_dblS)
            Case 1
                ' PERCENTAGE
                dH = m_dblH + m_dblH * EvaluateExpression(m_strOverDimH, m_dblH, m_dblL, m_dblS) / 100
            Case 2
                ' ABSOLUTE TOTAL
                dH = m_dblH
                ' The arithmetic is the same as case 0.
                dH = dH + EvaluateExpression(m_strOverDimH, dH, m_dblL, m_dblS)
        End Select

        ' EVALUATE THE OVERDIMENTION OF LENGTH
        Select Case m_iIDOverDimL
            Case 0
                dL = m_dblL + EvaluateExpression(m_strOverDimL, m_dblH, m_dblL, m_dblS)
            Case 1
                dL = m_dblL + m_dblL * EvaluateExpression(m_strOverDimL, m_dblH, m_dblL, m_dblS) / 100
            Case 2
                dL = m_dblL + EvaluateExpression(m_strOverDimL, m_dblH, m_dblL, m_dblS)
        End Select

        ' EVALUATE THE OVERDIMENTION OF SIZE
        Select Case m_iIDOverDimS
            Case 0
                dS = m_dblS + EvaluateExpression(m_strOverDimS, m_dblH, m_dblL, m_dblS)
            Case 1
                dS = m_dblS + m_dblS * EvaluateExpression(m_strOverDimS, m_dblH, m_dblL, m_dblS) / 100
            Case 2
                dS = m_dblS + EvaluateExpression(m_strOverDimS, m_dblH, m_dblL, m_dblS)
        End Select

        Return True

    End Function

    Public Sub GetBorderMaterialInformations(strMatCategory As String, strMaterialType As String, strMaterialName As String, cBorder As Border)

        ' STORES INFORMATIONS RELATED TO THE BORDER
        cBorder.Materiale = strMaterialName
        cBorder.MaterialType = strMaterialType
        cBorder.MaterialCategory = strMatCategory

        ' GETS INFORMATIONS ABOUT MASSES, CODE, DESCRIPTION AND MATERIAL TYPE 
        populateBorderInformations(strMatCategory, strMaterialName, cBorder)

    End Sub

    '************************************************************************************
    ' SUBROUTINE THAT ASSIGN A CLASS TO A TSHAPE TO SET ITS BEHAVIOR IN THE USER INTERFACE
    ' THIS CLASS IS THEN UPDATE BY THE APPLICATION DEPENDING ON THE NEEDS
    '************************************************************************************
    Private Sub SetShapeBehavior(objShape As Object, strClassID As String)
        Dim objBehaviour As Object
        ' DECLARES THE OBJECTS FOR IRONCAD
        If objShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triUIBehavior).Count = 0 Then
            ' An existing component is reused, so repeated calls do not add duplicates.
            objBehaviour = objShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triUIBehavior).Add
        Else
            objBehaviour = objShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triUIBehavior).Item(1)
        End If
        ' Double-click runs the add-on and moving the shape is disabled.
        objBehaviour.Variable(IronCADCOMInterop.EyeBehaviorComponentVariables.triDoubleClickEvent).Value = _
                                            IronCADCOMInterop.EyeEventActions.triExecuteAddOn
        objBehaviour.Variable(IronCADCOMInterop.EyeBehaviorComponentVariables.triMoveControl).Value = _
                                                    IronCADCOMInterop.EyeMoveBehaviorTypes.triNoMove
        Dim objAddOn As Object
        If objShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triAddOn).Count = 0 Then
            objAddOn = objShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triAddOn).Add
        Else
            objAddOn = objShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triAddOn).Item(1)
        End If
        objAddOn.Variable(IronCADCOMInterop.EyeAddOnComponentVariables.triClassID).Value = strClassID

    End Sub

    Private Function EvaluateCodeExpression(strExpr As String) As String

        Dim strReturnExpr As String = ""

        ' Empty input returns an empty string and no placeholder is replaced.
        If strExpr <> "" Then

            ' PATTERNS : <H>, <L>, <S>, <T> material type
            strReturnExpr = strExpr.Trim
            ' CInt rounds half to even, so 600.5 becomes 600 and 601.5 becomes 602. Placeholders
            ' are case-sensitive.
            strReturnExpr = strReturnExpr.Replace("<H>", CInt(m_dblH))
            strReturnExpr = strReturnExpr.Replace("<L>", CInt(m_dblL))
            strReturnExpr = strReturnExpr.Replace("<S>", CInt(m_dblS))
            strReturnExpr = strReturnExpr.Replace("<T>", m_strMaterialType)

            ' CHECK IF <C> PATTERN EXISTS AND IF SO RETRIEVES THE CABINET NAME
            If strReturnExpr.Contains("<C>") Then
                Try
                    ' GETS TSHAPE ASSOCIATED WITH THE PANEL AND BACK FROM TSHAPE
                    Dim cParentTShape As Object = XformIZElementToTShape(m_objPartPanel.application.activepage, m_cIZPanelElm)
                    Dim objGroup As Object = cParentTShape.parent
                    Dim strCabName As String = ""
                    Try
                        ' The loop ends only when a parent access throws, e.g. on reaching the top
                        ' where the parent is Nothing. Each cabinet found overwrites strCabName,
                        ' so the outermost cabinet's name is kept.
                        While True
                            If IsAssemblyCabinet(objGroup.instanceshape) Then
                                strCabName = objGroup.instanceshape.name
                            End If
                            objGroup = objGroup.parent
                        End While
                    Catch ex As Exception
                    End Try
                    ' No cabinet among the ancestors replaces <C> with an empty string. A failure
                    ' before this line leaves <C> in the text.
                    strReturnExpr = strReturnExpr.Replace("<C>", strCabName)
                Catch ex As Exception
                End Try

            End If
        End If

        Return strReturnExpr
    End Function

    '*******************************************
    ' FUNCTION THAT READS DATA RELATED TO THE 
    ' ATTRIBUTES LINKED WITH A FURNITURE PIECE
    '*******************************************
    Private Function GetBOMInformation() As Boolean

        Try
            ' GET THE OBJECT AS A PART
            Dim cIZPart As interop.ICApiIronCAD.IZPart = m_cIZPanelElm

            ' GET THE BOM INFORMATIONS OF THE PART
            m_strDescr = cIZPart.BOMDescription
            m_strCodice = cIZPart.BOMPartNumber

            ' GETS INFORMATIONS FROM THE PANEL
            If Not m_objPartPanel Is Nothing Then
                GetPanelData()
            End If

            ' GETS THE CUSTOM PROPERTIES OF THE PART
            Dim cIZCustPropMgr As interop.ICApiIronCAD.IZCustomPropMgr = m_cIZPanelElm.Item(True)
            ' This gives at least indices 0 to 35, growing to fit every custom property.
            ' Any earlier contents are discarded.
            ReDim m_tDCustoms(Max(35, cIZCustPropMgr.Count - 1))
            For i As Integer = 0 To cIZCustPropMgr.Count - 1
                Dim strTitle As String = ""
                Dim strValue As Object = Nothing
                cIZCustPropMgr.GetAt(i, strTitle, strValue)
                m_tDCustoms(i).strTitle = strTitle
                ' A Nothing value leaves that entry's strValue unset.
                If strValue Is Nothing = False Then
                    m_tDCustoms(i).strValue = strValue.ToString
                End If
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

End Class
