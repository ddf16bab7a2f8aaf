Option Strict Off
Option Explicit On
Imports System.CodeDom.Compiler
Imports System.Reflection
Imports Microsoft.VisualBasic
Imports System.Globalization
Imports System.Threading
Imports System.IO

Imports IronCADCOMInterop
Imports IronCADCOMInterop.EyeShapeComponentTypes
Imports IronCADCOMInterop.EyeVariableComponentVariables
Imports IronCADCOMInterop.EyeBehaviorComponentVariables
Imports IronCADCOMInterop.EyeEventActions
Imports IronCADCOMInterop.EyeSelectActionType
Imports IronCADCOMInterop.EyeShapeTypes
Imports IronCADCOMInterop.EyePositionAndAnchorComponentVariables
Imports IronCADCOMInterop.EyeSizeboxComponentVariables
Imports IronCADCOMInterop.EyeSizeboxDisplayTypes
Imports IronCADCOMInterop.EyeSizeboxLinkHandles
Imports IronCADCOMInterop.EyeSizeboxFixedPoints
Imports IronCADCOMInterop.EyeSolidComponentVariables
Imports IronCADCOMInterop.EyeParameterTypes
Imports interop.ICApiIronCAD

Module Utils
    '------------------------------------------------------------------
    ' Function:     setActiveLanguage
    ' Purpose:      Imposta la lingua principale in quella definita per CX (nelle impostazioni di CX)
    '------------------------------------------------------------------
    Public Sub setActiveLanguage()
        Dim strLanguage As String = ""

        Try
            Dim regKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\\Prirevo\JalsarioEng\\")
            If Not regKey Is Nothing Then strLanguage = regKey.GetValue("Language")
            If Not regKey Is Nothing Then regKey.Close()
            If strLanguage <> "" Then
                Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(strLanguage)
            End If
        Catch ex As Exception
            ' Potrebbe non essere presente lo spazio di archiviazione   
        End Try
    End Sub

    Public Function IsRunningOnICDraft(ByVal objApplication As Object) As Boolean
        Dim bIsDraft As Boolean = False

        Dim cIZApp As IZBaseApp
        On Error Resume Next ' Il codice funziona anche se non viene trovata l'applicazione IronCAD 
        cIZApp = objApplication.ZIronCADApp
        If Not cIZApp Is Nothing Then
            If cIZApp.Frame.Title.ToUpper.StartsWith("IRONCAD DRAFT") Then bIsDraft = True
        End If

        Return bIsDraft
    End Function

    '******************************************************************************************
    'Function: IsElementAnJalsarioFeature
    'Purpose:  Check if an iron feature is an Jalsario Feature
    'Input:    cIZelem as IZElement - IronCad feature
    'Output:   Boolean - True if it is an Jalsario Feature
    '******************************************************************************************
    Public Function IsElementAnJalsarioFeature(ByVal cIZelem As Object) As Boolean
        IsElementAnJalsarioFeature = False

        Try

            If Not cIZelem Is Nothing Then
                Dim objAttributeMgr As IZAttributeMgr
                objAttributeMgr = cIZelem.AttributeMgr
                Dim cIZAttr As IZAttributeSet
                cIZAttr = objAttributeMgr.GetAttributeSet("JalsarioEng")
                If Not cIZAttr Is Nothing Then
                    IsElementAnJalsarioFeature = True
                    Exit Function
                End If
            End If
        Catch ex As Exception

        End Try

    End Function

    Public Function IsIShapeAnJalsarioFeatures(ByVal objIShape As Object) As Boolean
        IsIShapeAnJalsarioFeatures = False

        If objIShape.Components(triVariable).Count > 0 Then
            Dim objVariable As Object
            objVariable = objIShape.Components(triVariable).Item(1)
            If objVariable.Variable(triName, 0).value = "JalsarioEng" Or objVariable.Variable(triName, 1).Value = "PRODrillHole" _
                   Or objVariable.Variable(triName, 1).Value = "Slot" Or objVariable.Variable(triName, 1).Value = "HWDrillHole" Then
                IsIShapeAnJalsarioFeatures = True
            End If
        End If
    End Function

    Public Function IsIShapeAnSlotAuto(ByVal objIShape As Object) As Boolean
        IsIShapeAnSlotAuto = False

        If objIShape.Components(triVariable).Count > 0 Then
            Dim objVariable As Object
            objVariable = objIShape.Components(triVariable).Item(1)

            If objVariable.Variable(triName, 1).value = "Slot_Auto" Then
                IsIShapeAnSlotAuto = True
            End If
        End If
    End Function

    '******************************************************************************************
    'Function: IsAssemblyCabinet
    'Purpose:  Get Jalsario Enginnering Cabinet feature
    'Input:    objShape as Object - Cabinet shape
    'Output:   Boolean - True if it is an Jalsario Enginnering Cabinet feature
    '******************************************************************************************
    Public Function IsAssemblyCabinet(ByVal objShape As Object) As Boolean
        IsAssemblyCabinet = False

        If objShape.Components(triVariable).Count > 0 Then
            Dim objVariable As Object
            objVariable = objShape.Components(triVariable).Item(1)
            If objVariable.Variable(triName, 1).Value = "OkeCabinet" Then
                If objShape.Components(triUIBehavior).Count > 0 Then
                    Dim objUIBehavior As Object
                    objUIBehavior = objShape.Components(triUIBehavior).Item(1)
                    If objUIBehavior.Variable(triDoubleClickEvent).Value = TriExecuteAddOn Then
                        IsAssemblyCabinet = True

                    End If
                End If
            End If
        End If
    End Function

    '******************************************************************************************
    'Function: getAppFolder
    'Purpose:  Get Jalsario Enginnering folder path
    'Input:    nothing
    'Output:   String as path folder
    '******************************************************************************************
    Public Function GetAppFolder() As String
        GetAppFolder = ""

        Dim regKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\\Prirevo\\JalsarioEng")
        If Not regKey Is Nothing Then GetAppFolder = regKey.GetValue("ApplDir")
        If Not regKey Is Nothing Then regKey.Close()
    End Function


    '******************************************************************************************
    'Function: GetPanelFolder
    'Purpose:  Get Panel Generator folder path
    'Input:    nothing
    'Output:   String as path folder
    '******************************************************************************************
    Public Function GetPanelFolder() As String
        GetPanelFolder = ""

        Dim regKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\\Prirevo\\JalsarioEng\\")
        If Not regKey Is Nothing Then GetPanelFolder = regKey.GetValue("PanelDir")
        If Not regKey Is Nothing Then regKey.Close()
    End Function

    '******************************************************************************************
    'Function: GetCabinetFolder
    'Purpose:  Get Cabinet Generator folder path
    'Input:    nothing
    'Output:   String as path folder
    '******************************************************************************************
    Public Function GetCabinetFolder() As String
        GetCabinetFolder = ""

        Dim regKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\\Prirevo\\JalsarioEng\\")
        If Not regKey Is Nothing Then GetCabinetFolder = regKey.GetValue("CabinetDir")
        If Not regKey Is Nothing Then regKey.Close()
    End Function

    '******************************************************************************************
    'Function: GetComboMaterialDropDownStyle
    'Purpose:  Get material combo type
    'Input:    nothing
    'Output:   Integer as 0 if the combo is editable
    '******************************************************************************************
    Public Function GetComboMaterialDropDownStyle() As Int32

        GetComboMaterialDropDownStyle = 0
        Dim regKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\\Prirevo\\JalsarioEng\\")
        If Not regKey Is Nothing Then GetComboMaterialDropDownStyle = regKey.GetValue("ComboMaterialDropDownStyle")
        If Not regKey Is Nothing Then regKey.Close()
    End Function

    '******************************************************************************************
    'Function: GetColorOfNoBorderedEdges
    'Purpose:  Get color to set that an edge is only one.
    'Input:    nothing
    'Output:   String as color in RGB (200,20,20)
    '******************************************************************************************
    Public Function GetColorOfNoBorderedEdges() As String
        GetColorOfNoBorderedEdges = ""
        Dim regKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\\Prirevo\\JalsarioEng\\")
        If Not regKey Is Nothing Then
            GetColorOfNoBorderedEdges = regKey.GetValue("ColorOfNoBorderedEdges")
            regKey.Close()
        Else
        End If
    End Function

    '******************************************************************************************
    'Function: setColorOfNoBorderedEdges
    'Purpose:  Set color to set that an edge is only one.
    'Input:    strColor as String - color in RGB (200,20,20)
    'Output:   nothing
    '******************************************************************************************
    Public Sub SetColorOfNoBorderedEdges(ByVal strColor As String)
        Dim regKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\\Prirevo\\JalsarioEng\\", True)
        If Not regKey Is Nothing Then regKey.SetValue("ColorOfNoBorderedEdges", strColor, Microsoft.Win32.RegistryValueKind.String)
        If Not regKey Is Nothing Then regKey.Close()
    End Sub


    '******************************************************************************************
    'Function: GetColorOfBorderedEdges
    'Purpose:  Get color to set that an edge is replicated 2 times on two different panels.
    'Input:    nothing
    'Output:   String as color in RGB (200,20,2)
    '******************************************************************************************
    Public Function GetColorOfBorderedEdges() As String
        GetColorOfBorderedEdges = ""
        Dim regKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\\Prirevo\\JalsarioEng\\")
        If Not regKey Is Nothing Then
            GetColorOfBorderedEdges = regKey.GetValue("ColorOfBorderedEdges")
            regKey.Close()
        Else
        End If
    End Function

    '******************************************************************************************
    'Function: setColorOfBorderedEdges
    'Purpose:  Set color to set that an edge is replicated 2 times on two different panels.
    'Input:    strColor as String - color in RGB (200,20,20)
    'Output:   nothing
    '******************************************************************************************
    Public Sub SetColorOfBorderedEdges(ByVal strColor As String)
        Dim regKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\\Prirevo\\JalsarioEng\\", True)
        If Not regKey Is Nothing Then regKey.SetValue("ColorOfBorderedEdges", strColor, Microsoft.Win32.RegistryValueKind.String)
        If Not regKey Is Nothing Then regKey.Close()
    End Sub

    '******************************************************************************************
    'Function: GetShapePathName
    'Purpose:  Get the shape's complete path
    'Input:    objShape as IZShape - shape input
    'Output:   path as string
    '******************************************************************************************
    Private Function GetShapePathName(ByVal objShape) As String
        Dim objUtils As ICAOCommon.SceneUtils
        objUtils = New ICAOCommon.SceneUtils
        Dim objParent As Object = Nothing
        Dim strPathName As String = ""
        Dim lSystemID As Long = 0

        GetShapePathName = ""

        If objShape Is Nothing Then Exit Function
        strPathName = objShape.name
        objParent = objShape

        Do

            objParent = objUtils.GetShapeParent(objParent)

            If objParent.SystemID <> 0 Then strPathName = objParent.name & vbCr & strPathName

        Loop While objParent.SystemID <> 0

        GetShapePathName = strPathName
        objUtils = Nothing

    End Function
    '******************************************************************************************
    'Function: selectShapeInScene
    'Purpose:  Select ts shape in InovateDoc
    'Input:    objShape as IZShape - shape input
    '******************************************************************************************
    Public Sub SelectShapeInScene(ByVal objShape)
        Dim strShapeName As String = objShape.name
        objShape.name = Guid.NewGuid.ToString
        Dim strPath As String = GetShapePathName(objShape)

        objShape.Page.SelectItem(strPath, triSelectOnly)
        objShape.name = strShapeName
        objShape.Page.Update()

    End Sub

    Public Function IsShapeAPanel(ByVal objShape) As Boolean
        IsShapeAPanel = False

        If objShape.Type = triCompoundShape Then
            If objShape.Components(triVariable).Count > 0 Then
                Dim objIShape As Object
                objIShape = objShape.Components(triVariable).Item(1)
                If objIShape.Variable(triName, 1).Value.ToString.StartsWith("PROPanel") Then
                    IsShapeAPanel = True
                End If
            End If
        End If
    End Function

    Public Function IsShapeAGenericPanel(ByVal objShape) As Boolean
        IsShapeAGenericPanel = False

        If objShape.Type = triCompoundShape Then
            If objShape.Components(triVariable).Count > 0 Then
                Dim objIShape As Object
                objIShape = objShape.Components(triVariable).Item(1)
                If objIShape.Variable(triName, 1).Value.ToString.StartsWith("PanelGeneric") Then
                    IsShapeAGenericPanel = True
                End If
            End If
        End If
    End Function

    'Anzitutto va definita una classica routine che permette di ritornare il riferimento allo shape corrente 
    'sia nel caso di: 
    ' 1- Elemento appartenente all'albero (vedi Selection) 
    ' 2- Elemento ottenuto da funzione GetByID 
    ' 3- Elemento creato coll`API (CreateElement / Instance2) 
    'In particolare, esso gestisce la distinzione di casistica sulla base della versione dell`oggetto Page dell`elemento IZShape 
    'Questa funzione verrà successivamente chiamata all`interno della maggior pare delle altre routine in cui tale 
    'informazione è necessaria 
    Public Function XFormTShapeToIZElement(ByVal objTShape As Object) As IZElement
        Dim cIZAppl As IZBaseApp = objTShape.instanceshape.application
        Dim cIZDoc As IZSceneDoc = cIZAppl.ActiveDoc
        Dim cIZElem As IZElement = Nothing
        Dim strVer, strAppl As String
        strVer = objTShape.instanceshape.application.version
        strAppl = objTShape.instanceshape.application.application.value
        If Val(strVer) < 21 Or (strAppl.ToUpper = "INOVATE" And Val(strVer) = 21) Then
            Dim lID As Long
            Try
                lID = objTShape.tsid
                Dim cIZDocUt As IZSceneDocUtility = cIZDoc
                cIZElem = cIZDocUt.GetElementById(lID)

            Catch ex As Exception

            End Try
        Else
            cIZElem = objTShape.izelement
        End If
        Return cIZElem
    End Function


    '------------------------------------------------------------------
    ' Function:     XformIZElementToTShape
    ' Purpose:      Retrieve ts shape from IZElement
    '------------------------------------------------------------------
    Public Function XformIZElementToTShape(ByVal objPage As Object, ByVal cIZElem As IZElement)
        Dim strVer, strAppl As String

        strVer = objPage.application.version
        strAppl = objPage.application.value
        If Val(strVer) < 21 Or (strAppl.ToUpper = "INOVATE" And Val(strVer) = 21) Then
            Dim lID As Long = cIZElem.Id
            Dim tsShape As Object = findTShapeInScene(objPage.shape.ChildShapes, lID)
            Return tsShape
        Else
            Dim lID As Long = cIZElem.Id
            Dim tsShape As Object = objPage.shape.childshapes.item(1).LookupTreeShape(lID)
            Return tsShape

        End If

    End Function

    Public Function findTShapeInScene(ByVal pChildShapes As Object, ByVal lID As Long) As Object
        Dim sh As Object = Nothing
        Dim ts As Long
        Dim iCount As Long

        If Not pChildShapes Is Nothing Then
            iCount = pChildShapes.Count

            For ts = 1 To iCount

                If pChildShapes.Item(ts).TSID = lID Then
                    sh = pChildShapes.Item(ts)
                    Exit For
                Else
                    If Not sh Is Nothing Then Exit For
                    If pChildShapes.Item(ts).InstanceShape.Type = triGroupShape Or pChildShapes.Item(ts).InstanceShape.Type = triCompoundShape Then
                        sh = findTShapeInScene(pChildShapes.Item(ts).ChildShapes, lID)
                    End If
                    If Not sh Is Nothing Then Exit For
                End If

            Next

        End If

        Return sh
    End Function

    '------------------------------------------------------------------
    ' Function:     XformShapeToIZElement
    ' Purpose:      Retrieve izelement from ts shape
    '------------------------------------------------------------------
    Public Function XformShapeToIZElement(ByVal objShape) As IZElement
        'shape is part of a scene below the absolute level
        Dim cIZElement As IZElement
        Dim objTShape As Object
        Dim strVer, strAppl As String
        strVer = objShape.application.version
        strAppl = objShape.application.value
        If Val(strVer) < 21 Or (strAppl.ToUpper = "INOVATE" And Val(strVer) = 21) Then
            cIZElement = Nothing
            objTShape = XFormShapeToTreeShape(objShape.application.activePage.shape.ChildShapes, objShape)
            If Not objTShape Is Nothing Then
                Dim idIron As Long = objTShape.tsid
                Dim cIronApp As Object
                On Error Resume Next
                cIronApp = objShape.Application.ZIronCADApp
                If cIronApp Is Nothing Then cIronApp = objShape.Application.ZInovateApp
                On Error GoTo 0
                If cIronApp Is Nothing Then
                    Return cIZElement
                End If
                Dim cIZAPP As IZBaseApp = cIronApp
                Dim doc As IZSceneDoc = cIZAPP.ActiveDoc
                Dim docut As IZSceneDocUtility = doc
                If idIron > 0 Then
                    cIZElement = docut.GetElementById(idIron)
                End If

            End If
        Else
            objTShape = XFormShapeToTreeShape(objShape)
            cIZElement = objTShape.izelement
        End If


        Return cIZElement
    End Function
    '------------------------------------------------------------------
    ' Function:     XFormShapeToTreeShape
    ' Purpose:      Returns the given scene-shape's corresponding tree-shape based on an id fetch and search
    '               Will return a tree-shape if there was a match of tsid's based on the given scene shape's tsid
    '               Hence the given scene-shape's corresponding tree-shape was found in the given ChildShapes's enumeration
    '------------------------------------------------------------------
    Public Function XFormShapeToTreeShape(ByVal pChildShapes As Object, ByVal pShape As Object) As Object
        'pChildShapes is normally the ChildShapes of the shape under the root level (absolute level).
        Dim lIndex As Long
        Dim lCount As Long
        Dim pTreeShape As Object

        Dim strVer, strAppl As String
        strVer = pShape.application.version
        strAppl = pShape.application.value
        If Val(strVer) < 21 Or (strAppl.ToUpper = "INOVATE" And Val(strVer) = 21) Then
            XFormShapeToTreeShape = Nothing
            If Not pChildShapes Is Nothing Then
                lCount = pChildShapes.Count
                For lIndex = 1 To lCount
                    pTreeShape = pChildShapes.Item(lIndex)

                    'Retrieve from the childshapes of the given childshape And use the object of comparison in the condition below
                    If pTreeShape.InstanceShape Is pShape Then
                        'got it
                        ' work out corresponding instance shape in TS childshapes
                        XFormShapeToTreeShape = pChildShapes.Item(lIndex)
                        Exit For
                    Else
                        'pursuit further
                        If XFormShapeToTreeShape IsNot Nothing Then
                            Exit For
                        End If
                        If pChildShapes.Item(lIndex).InstanceShape.Type = triGroupShape Then
                            If pChildShapes.item(lIndex).InstanceShape.Suppressed = False Then
                                XFormShapeToTreeShape = XFormShapeToTreeShape(pChildShapes.Item(lIndex).childShapes, pShape)
                                If XFormShapeToTreeShape IsNot Nothing Then
                                    Exit For
                                End If
                            End If
                        End If

                    End If

                Next
            End If
        Else
            XFormShapeToTreeShape = XFormShapeToTreeShape(pShape)
        End If
    End Function

    Public Function XFormShapeToTreeShape(ByVal objShape) As Object

        Dim strVer, strAppl As String
        strVer = objShape.application.version
        strAppl = objShape.application.value
        If Val(strVer) < 21 Or (strAppl.ToUpper = "INOVATE" And Val(strVer) = 21) Then
            XFormShapeToTreeShape = XFormShapeToTreeShape(objShape.application.activePage.shape.ChildShapes, objShape)

        Else
            Dim shapeName As String = objShape.name
            Dim uniqueName As String = Guid.NewGuid.ToString
            objShape.name = uniqueName
            Dim cIZApp As Object
            cIZApp = Nothing
            Try
                Dim doc As Object
                doc = objShape.AllLinkedInstances
                If Not doc Is Nothing Then
                    For i As Integer = 1 To doc.count
                        Dim elem As Object = doc.item(i)
                        If elem.instanceshape.name = uniqueName Then
                            cIZApp = elem
                            Exit For
                        End If
                    Next
                End If
                objShape.name = shapeName
                Return cIZApp
            Catch ex As Exception

            End Try

        End If

    End Function


    '------------------------------------------------------------------
    ' Function:     XFormShapeToTreeShapeNotUsingSelection
    ' Purpose:      Returns the given scene-shape's corresponding tree-shape based on an id fetch and search
    '               Will return a tree-shape if there was a match of tsid's based on the given scene shape's tsid
    '               Hence the given scene-shape's corresponding tree-shape was found in the given ChildShapes's enumeration
    '------------------------------------------------------------------
    Public Function XFormShapeToTreeShapeNotUsingSelection(ByVal pChildShapes As Object, ByVal pShape As Object) As Object
        'pChildShapes is normally the ChildShapes of the shape under the root level (absolute level).
        Dim lIndex As Long
        Dim lCount As Long
        Dim pTreeShape As Object

        XFormShapeToTreeShapeNotUsingSelection = Nothing
        If Not pChildShapes Is Nothing Then
            lCount = pChildShapes.Count
            For lIndex = 1 To lCount
                pTreeShape = pChildShapes.Item(lIndex)

                'Retrieve from the childshapes of the given childshape using the object of comparison in the condition below
                If pTreeShape.InstanceShape Is pShape Then
                    'got it
                    ' work out corresponding instance shape in TS childshapes
                    XFormShapeToTreeShapeNotUsingSelection = pChildShapes.Item(lIndex)
                    Exit For
                Else
                    'pursuit further
                    If Not XFormShapeToTreeShapeNotUsingSelection Is Nothing Then
                        Exit For
                    End If
                    XFormShapeToTreeShapeNotUsingSelection = XFormShapeToTreeShapeNotUsingSelection(pChildShapes.Item(lIndex).childShapes, pShape)
                    If Not XFormShapeToTreeShapeNotUsingSelection Is Nothing Then
                        Exit For
                    End If
                End If
            Next
        End If
    End Function

    '******************************************************************************************
    'Function: SetShapePosition
    'Purpose:  Set the AddOn position (x,y,z) - all the system used the SI
    'Input:    shape as IZShape - shape to move
    '          X,Y,Z as Double - coordinate
    'Output:   nothing
    '******************************************************************************************
    Public Sub SetShapePosition(ByVal shape As Object, ByVal X As Double, ByVal y As Double, ByVal z As Double)
        Dim comp As Object
        comp = shape.Components(triPosition).Item(1)
        comp.Variable(triX).Value = X
        comp.Variable(triY).Value = y
        comp.Variable(triZ).Value = z
    End Sub

    '******************************************************************************************
    'Function: GetShapePosition
    'Purpose:  Get the AddOn position (x,y,z) - all the system used the SI
    'Input:    shape as IZShape - shape to move
    '          X,Y,Z as Double - coordinate
    'Output:   nothing
    '******************************************************************************************
    Public Sub GetShapePosition(ByVal shape As Object, ByRef X As Double, ByRef Y As Double, ByRef Z As Double)
        Dim comp As Object

        comp = shape.Components(triPosition).Item(1)

        X = comp.Variable(triX).Value
        Y = comp.Variable(triY).Value
        Z = comp.Variable(triZ).Value

    End Sub

    '/////////// SET SHAPE ANCHOR///////////
    '******************************************************************************************
    'Function: SetShapeAnchorPosition
    'Purpose:  Set the AddOn anchor position (x,y,z) - all the system used the SI
    'Input:    shape as IZShape - shape to move
    '          X,Y,Z as Double - coordinate
    'Output:   nothing
    '******************************************************************************************
    Public Sub SetShapeAnchorPosition(ByVal shape As Object, ByVal X As Double, ByVal y As Double, ByVal z As Double)
        Dim comp As Object
        comp = shape.Components(triAnchor).Item(1)
        comp.Variable(triX).Value = X
        comp.Variable(triY).Value = y
        comp.Variable(triZ).Value = z
    End Sub

    '******************************************************************************************
    'Function: GetShapeAnchorPosition
    'Purpose:  Get the AddOn anchor position (x,y,z) - all the system used the SI
    'Input:    shape as IZShape - shape to move
    '          X,Y,Z as Double - coordinate
    'Output:   nothing
    '******************************************************************************************
    Public Sub GetShapeAnchorPosition(ByVal shape As Object, ByRef X As Double, ByRef y As Double, ByRef z As Double)
        Dim comp As Object

        comp = shape.Components(triAnchor).Item(1)

        X = comp.Variable(triX).Value
        y = comp.Variable(triY).Value
        z = comp.Variable(triZ).Value


    End Sub

    '////////////// Rotation ///////////////
    '******************************************************************************************
    'Function: SetShapeRotation
    'Purpose:  Set the AddOn rotation (x rot,y rot,z rot, angle) - all the system used the SI
    'Input:    shape as IZShape - shape to move
    '          X,Y,Z as Double - coordinate
    'Output:   nothing
    '******************************************************************************************
    Public Sub SetShapeRotation(ByVal shape As Object, ByVal RotX As Double, ByVal RotY As Double, ByVal RotZ As Double, ByVal RotAngle As Double)
        Dim comp As Object
        comp = shape.Components(triPosition).Item(1)
        comp.Variable(triRotX).Value = RotX
        comp.Variable(triRotY).Value = RotY
        comp.Variable(triRotZ).Value = RotZ
        comp.Variable(triRotAngle).Value = RotAngle
    End Sub


    '******************************************************************************************
    'Function: GetShapeRotation
    'Purpose:  Get the AddOn rotation (x,y,z,angle) - all the system used the SI
    'Input:    shape as IZShape - shape to move
    '          X,Y,Z as Double - coordinate
    'Output:   nothing
    '******************************************************************************************
    Public Sub GetShapeRotation(ByVal shape As Object, ByRef RotX As Double, ByRef RotY As Double, ByRef RotZ As Double, ByRef RotAngle As Double)
        Dim comp As Object

        comp = shape.Components(triPosition).Item(1)

        RotX = comp.Variable(triRotX).Value
        RotY = comp.Variable(triRotY).Value
        RotZ = comp.Variable(triRotZ).Value
        RotAngle = comp.Variable(triRotAngle).Value


    End Sub

    '******************************************************************************************
    'Function: InitializeSizebox
    'Purpose:  Set the dimension of the BB used in Panel generator form - the scale used is the
    '          SI - the sizebox is invisible
    'Input:    shape as IZShape - shape to change
    '          lung, Width, alt as Double - dimension lung, width( lato corto), alt in the SI
    'Output:   nothing
    '******************************************************************************************
    Public Sub InitializeSizebox(ByVal shape As Object, ByVal lung As Double, ByVal Width As Double, ByVal alt As Double)
        Dim myComponents As Object
        myComponents = shape.Components(triSizeBox).Item(1)
        myComponents.Variable(triLength).Value = lung                  ' Length
        myComponents.Variable(triWidth).Value = Width                    ' Width
        myComponents.Variable(triHeight).Value = alt                     ' Height
        myComponents.Variable(triHideLengthHandles).Value = 1        ' Hide Length
        myComponents.Variable(triHideWidthHandles).Value = 1        ' Hide Width
        myComponents.Variable(triHideHeightHandles).Value = 1        ' Hide Height
        ' Set sizebox to be invisible in scene
        myComponents.Variable(triDisplayType).Value = triNoDisplay      ' Display = No Display
        myComponents.Variable(triLinkHandles).Value = triNoLink          ' No parallel edit by default

    End Sub

    '******************************************************************************************
    'Function: GetSizeboxDimension
    'Purpose:  Get the dimension of the BB used in Panel generator form - the scale used is the SI
    'Input:    Shape as IZShape - shape to read
    '          dblH, dblW, dblL as Double - height, width, length in the SI
    'Output:   nothing
    '******************************************************************************************
    Public Sub GetSizeboxDimension(ByVal Shape As Object, ByRef dblH As Double, ByRef dblW As Double, ByRef dblL As Double)
        Dim myComponents As Object

        myComponents = Shape.Components(triSizeBox).Item(1)
        dblH = myComponents.Variable(triHeight).Value
        dblW = myComponents.Variable(triWidth).Value
        dblL = myComponents.Variable(triLength).Value


    End Sub

    '******************************************************************************************
    'Function: SetShapeExpressionSizebox
    'Purpose:  Set, if it exists, the expression of the dimension of the sizebox
    'Input:    Shape as IZShape - shape to change
    'Output:   nothing
    '******************************************************************************************
    Public Sub SetShapeExpressionSizebox(ByVal Shape As Object, ByVal strX As String, ByVal strY As String, ByVal strZ As String)
        Dim dblTemp As Double
        Dim myComponents As Object

        myComponents = Shape.Components(triSizeBox).Item(1)
        If strX <> "" Then
            myComponents.Variable(triLength).Lock = False

            myComponents.Variable(triLength).Expression = strX
        Else
            dblTemp = myComponents.Variable(triLength).value
            myComponents.Variable(triLength).Lock = False
            myComponents.Variable(triLength).Expression = strX
            myComponents.Variable(triLength).value = dblTemp

        End If
        If strY <> "" Then
            myComponents.Variable(triWidth).Lock = False
            myComponents.Variable(triWidth).Expression = strY
        Else
            dblTemp = myComponents.Variable(triWidth).value
            myComponents.Variable(triWidth).Lock = False
            myComponents.Variable(triWidth).Expression = strY
            myComponents.Variable(triWidth).value = dblTemp
        End If
        If strZ <> "" Then
            myComponents.Variable(triHeight).Lock = False
            myComponents.Variable(triHeight).Expression = strZ
        Else
            dblTemp = myComponents.Variable(triHeight).value
            myComponents.Variable(triHeight).Lock = False
            myComponents.Variable(triHeight).Expression = strZ
            myComponents.Variable(triHeight).value = dblTemp
        End If


    End Sub

    '******************************************************************************************
    'Function: EnableSizeboxHandles
    'Purpose:  Set the Sizebox visible and with the handles
    'Input:    Shape as IZShape - shape to change
    'Output:   nothing
    '******************************************************************************************
    Public Sub EnableSizeboxHandles(ByVal objShape As Object, ByVal bUserSection As Boolean)
        Dim myComponents As Object

        myComponents = objShape.Components(triSizeBox).Item(1)

        myComponents.Variable(triDisplayType).Value = triBoxAndHandles

        If Not bUserSection Then
            'Just visualization
            myComponents.Variable(triHideLengthHandles).Value = 1        ' Hide Length
            myComponents.Variable(triHideWidthHandles).Value = 0        ' Hide Width
            myComponents.Variable(triHideHeightHandles).Value = 0        ' Hide Height
            'Disabilita Lunghezza
            myComponents.Variable(triLength).Lock = True
            myComponents.Variable(triWidth).Lock = False
            myComponents.Variable(triHeight).Lock = False

            Dim dW As Double, dH As Double
            dW = myComponents.Variable(triWidth).value
            dH = myComponents.Variable(triHeight).value


            myComponents.Variable(triWidth).Expression = ""
            myComponents.Variable(triHeight).Expression = ""

            myComponents.Variable(triWidth).value = dW
            myComponents.Variable(triHeight).value = dH
        Else
            myComponents.Variable(triHideLengthHandles).Value = 0        ' Hide Length
            myComponents.Variable(triHideWidthHandles).Value = 0        ' Hide Width
            myComponents.Variable(triHideHeightHandles).Value = 1        ' Hide Height
            myComponents.Variable(triLength).Lock = False
            myComponents.Variable(triWidth).Lock = False
            myComponents.Variable(triHeight).Lock = True

            Dim dH As Double, dL As Double
            dH = myComponents.Variable(triWidth).value
            dL = myComponents.Variable(triLength).value


            myComponents.Variable(triWidth).Expression = ""
            myComponents.Variable(triLength).Expression = ""

            myComponents.Variable(triWidth).value = dH
            myComponents.Variable(triLength).value = dL
        End If
        myComponents.Variable(triLengthFixedPt).Lock = False
        myComponents.Variable(triWidthFixedPt).Lock = False
        myComponents.Variable(triHeightFixedPt).Lock = False

        myComponents.Variable(triLengthFixedPt).Value = triFixOppositeHandle        ' Opposite Handle
        myComponents.Variable(triWidthFixedPt).Value = triFixOppositeHandle
        myComponents.Variable(triHeightFixedPt).Value = triFixOppositeHandle

    End Sub

    '******************************************************************************************
    'Function: getTaperEndReshape
    'Purpose:  Get the angle of Reshape from End Taper cursor
    'Input:    objShape as IZShape -shape of sweep
    '          dAngle as double, the angle in radiant
    '          dOrientation as double, the orientation angle in radiant
    'Output:   nothing
    '******************************************************************************************
    Public Sub getTaperEndReshape(ByVal objShape As Object, ByRef dAngle As Double, ByRef dOrientation As Double)
        Dim objIShape As Object
        objIShape = objShape.Components(triSweep).Item(1)
        dAngle = objIShape.Variable(triDraftPlaneTop).Value
        dOrientation = objIShape.Variable(triDraftPlaneOrientTop).Value

    End Sub

    '******************************************************************************************
    'Function: setTaperEndReshape
    'Purpose:  Set the angle of Reshape from End Taper cursor
    'Input:    objShape as IZShape -shape of sweep
    '          dAngle as double, the angle in radiant
    '          dOrientation as double, the orientation angle in radiant
    'Output:   nothing
    '******************************************************************************************
    Public Sub setTaperEndReshape(ByVal objShape As Object, ByVal dAngle As Double, ByVal dOrientation As Double)
        Dim objIShape As Object
        objIShape = objShape.Components(triSweep).Item(1)
        objIShape.Variable(triDraftPlaneTop).Value = dAngle
        objIShape.Variable(triDraftPlaneOrientTop).Value = dOrientation
        ' Variabili che fanno notare il cambiamento nel Reshape del pannello corrispondente 
        objIShape.Variable(triFaceExtremeForTopTaper).Value = 1
        objShape.Update()

    End Sub

    '******************************************************************************************
    'Function: GetTaperStartReshape
    'Purpose:  Get the angle of Reshape from Start Taper cursor
    'Input:    objShape as IZShape -shape of sweep
    '          dAngle as double, the angle in radiant
    '          dOrientation as double, the orientation angle in radiant
    'Output:   nothing
    '******************************************************************************************
    Public Sub getTaperStartReshape(ByVal objShape As Object, ByRef dAngle As Double, ByRef dOrientation As Double)
        Dim objIShape As Object
        objIShape = objShape.Components(triSweep).Item(1)
        dAngle = objIShape.Variable(triDraftPlaneBottom).Value
        dOrientation = objIShape.Variable(triDraftPlaneOrientBottom).Value

    End Sub

    '******************************************************************************************
    'Function: SetTaperStartReshape
    'Purpose:  Set the angle of Reshape from Start Taper cursor
    'Input:    objShape as IZShape -shape of sweep
    '          dAngle as double, the angle in radiant
    '          dOrientation as double, the orientation angle in radiant
    'Output:   nothing
    '******************************************************************************************
    Public Sub setTaperStartReshape(ByVal objShape As Object, ByVal dAngle As Double, ByVal dOrientation As Double)
        Dim objIShape As Object
        objIShape = objShape.Components(triSweep).Item(1)

        objIShape.Variable(triDraftPlaneBottom).Value = dAngle
        objIShape.Variable(triDraftPlaneOrientBottom).Value = dOrientation
        objIShape.Variable(triFaceExtremeForBottomTaper).Value = 1

    End Sub

    '******************************************************************************************
    ' Function: GetIShapePanelFromPart
    ' Purpose : Naviga fra il ts shape parent selezionato, verso il child che rappresenta il pannello, 
    '           estraendone lo IShape
    '******************************************************************************************
    Public Function GetIShapePanelFromPart(ByVal objParent As Object) As Object
        If objParent.Components(triHistory).Count > 0 Then
            Dim i As Integer
            Dim objIShape As Object
            Dim objVariable As Object
            For i = 1 To objParent.Components(triHistory).Item(1).Shapes.Count
                objIShape = objParent.Components(triHistory).Item(1).Shapes.Item(i)
                If objIShape.Components(triVariable).Count > 0 Then
                    objVariable = objIShape.Components(triVariable).Item(1)

                    If Left(objVariable.Variable(triName, 1).Value, 8) = "PROPanel" Then
                        Return objIShape
                    End If
                End If
            Next
        End If

        Return Nothing
    End Function

    '******************************************************************************************
    ' Function: GetIShapePanelFromCurvedPart
    ' Purpose : Naviga dal livello di un pannello curvo a quello del relativo profilo
    '******************************************************************************************
    Public Function GetIShapePanelFromCurvedPart(ByVal objParent As Object) As Object
        If objParent.Components(triHistory).Count > 0 Then
            Dim i As Integer
            Dim objIShape As Object
            Dim objVariable As Object
            For i = 1 To objParent.Components(triHistory).Item(1).Shapes.Count
                objIShape = objParent.Components(triHistory).Item(1).Shapes.Item(i)

                If objIShape.Components(triVariable).Count > 0 Then
                    objVariable = objIShape.Components(triVariable).Item(1)

                    If objVariable.Variable(triName, 1).Value.ToString.StartsWith("PanelCurved") Then
                        If objIShape.name.ToString.ToUpper <> "EXPCAM" Then ' L'expcam è il primo shape inserito brut, prima
                            Return objIShape
                        End If

                    End If
                End If
            Next
        End If

        Return Nothing
    End Function

    '------------------------------------------------------------------
    ' Function:     ResetInteractor
    ' Purpose:      Function To reset the scene
    '------------------------------------------------------------------
    Public Sub ResetInteractor(ByVal objPage As Object)
        Dim objApp As Object
        Dim iZApp As IZBaseApp
        Dim cIZSceneDoc As IZSceneDoc

        On Error Resume Next 'Il required app potrebbe non esistere (solo se uso ironcad)
        objApp = objPage.Application.ZIronCADApp
        If objApp Is Nothing Then objApp = objPage.Application.ZInovateApp
        If objApp Is Nothing Then Exit Sub
        iZApp = objApp
        cIZSceneDoc = iZApp.ActiveDoc
        If cIZSceneDoc Is Nothing Then Exit Sub
        Dim cIZSelectionMgr As IZSelectionMgr
        cIZSelectionMgr = cIZSceneDoc.SelectionMgr
        If cIZSelectionMgr Is Nothing Then Exit Sub
        Dim iZActiveInteractor As IZInteractor
        iZActiveInteractor = cIZSelectionMgr.CreateInteractor
        If iZActiveInteractor IsNot Nothing Then
            iZActiveInteractor.Start()
            iZActiveInteractor.Stop()
            iZActiveInteractor = Nothing
            cIZSelectionMgr = Nothing
        End If
        On Error GoTo 0

    End Sub


    '------------------------------------------------------------------
    ' Sub:          ResetPanelColorStatus
    ' Purpose:      Reset to GRAY the color, texture and so on of the part

    '------------------------------------------------------------------
    Public Sub ResetPanelColorStatus(ByVal cIZpart As IZPart)
        Dim cIZBody As IZBody
        Dim cIZBodyFaces As IZBodyFace
        Dim lib1 As Object
        Dim i As Long
        Dim cIZSurfFinish As ZSurfaceFinish
        Dim k As Long = 0
        If cIZpart Is Nothing Then Exit Sub
        Try

            cIZBody = cIZpart.GetBody(True)


            cIZBodyFaces = cIZBody

            lib1 = cIZBody.GetFaceIds()

            For i = 0 To UBound(lib1)
                k = lib1(i)

                cIZSurfFinish = cIZBodyFaces.GetSurfaceFinish(k, True)

                cIZSurfFinish.RemoveTexture()
                cIZSurfFinish.Color = RGB(202, 202, 202)
                cIZSurfFinish.Transparency = 1
            Next

        Catch ex As Exception

        End Try

    End Sub

    '------------------------------------------------------------------
    ' Sub:          SetSurfaceFinishOnPart
    ' Purpose:      Set the texture to a panel
    '------------------------------------------------------------------
    Public Sub SetSurfaceFinishOnPart(ByVal cIZpart As IZPart, ByVal strTexture As String, ByVal iTransparency As Integer, ByVal iDirection As Integer)
        If cIZpart Is Nothing Then Exit Sub
        Dim cZSurfFinish As ZSurfaceFinish
        cZSurfFinish = cIZpart.SurfaceFinish

        SetSurfaceFinish(cZSurfFinish, strTexture, iTransparency, iDirection)

    End Sub

    '------------------------------------------------------------------
    ' Sub:          SetSurfaceFinish
    ' Purpose:      Set the surface finish to a panel
    '------------------------------------------------------------------
    Public Sub SetSurfaceFinish(ByVal cZSurfFinish As ZSurfaceFinish, ByVal strTexture As String, ByVal iTransparency As Integer, ByVal iDirection As Integer)
        Dim cZTextureMap As IZTexture
        Try
            If strTexture = "" Then
                cZSurfFinish.RemoveTexture()
                cZSurfFinish.Color = RGB(202, 202, 202)
                cZSurfFinish.Transparency = iTransparency / 100
                cZSurfFinish.DiffuseIntensity = 1.0
                cZSurfFinish.HilightIntensity = 0
                cZSurfFinish.HilightSpread = 0

            Else
                Dim doSolid As Boolean = True

                'Cerca se nella texture è specificato come intestazione [100,20,10], nel qual caso considera il terzo parametro come il colore da assegnare con RVB.
                Dim iColor As Integer = -1
                If strTexture.Contains("[") Then
                    iColor = GetColorInTextureString(strTexture)
                    Dim ipos As Integer = strTexture.IndexOf("[")
                    If ipos > 0 Then strTexture = strTexture.Substring(0, ipos).TrimEnd()
                End If

                Dim strPth1 As String = ""

                If My.Computer.FileSystem.FileExists(strTexture) Then
                    strPth1 = strTexture
                Else
                    Dim strPath As String = GetPanelFolder()
                    If Not strPath.EndsWith("\") Then strPath &= "\"

                    If My.Computer.FileSystem.FileExists(strPath & "Images\" & strTexture) Then
                        strPth1 = strPath & "Images\" & strTexture
                    End If

                End If

                If strPth1 <> "" Then
                    doSolid = False
                    Dim dblRotationAngle As Double = 0
                    If iDirection = 2 Then '## texture orizontale
                        dblRotationAngle = Math.PI / 2
                    End If
                    If iColor >= 0 Then cZSurfFinish.Color = iColor
                    cZTextureMap = cZSurfFinish.CreateTexture(strPth1)
                    cZTextureMap.Projection.Type = eZProjectionType.Z_PROJECT_NATURAL
                    cZTextureMap.Projection.Rotation = dblRotationAngle
                    cZSurfFinish.Transparency = iTransparency / 100
                    cZSurfFinish.DiffuseIntensity = 1.0
                    cZSurfFinish.HilightIntensity = 0
                    cZSurfFinish.HilightSpread = 0

                End If

                If doSolid Then
                    strTexture = strTexture.Replace("[", "")
                    strTexture = strTexture.Replace("]", "")
                    Dim arr() As String = Split(strTexture, ",")
                    If UBound(arr) > 1 Then
                        Dim r, g, b As Integer
                        r = Val(arr(0))
                        g = Val(arr(1))
                        b = Val(arr(2))

                        cZSurfFinish.RemoveTexture()
                        cZSurfFinish.Color = RGB(r, g, b)
                        cZSurfFinish.Transparency = iTransparency / 100
                        cZSurfFinish.DiffuseIntensity = 1.0
                        cZSurfFinish.HilightIntensity = 0
                        cZSurfFinish.HilightSpread = 0

                    End If

                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    '------------------------------------------------------------------
    ' Function:    GetColorInTextureString
    ' Purpose:     Check if the color is indicated by []
    '------------------------------------------------------------------
    Private Function GetColorInTextureString(ByVal strTexture As String) As Integer
        GetColorInTextureString = -1
        Dim ipos As Integer = strTexture.IndexOf("[")
        If ipos >= 0 Then
            Dim ipos1 As Integer = strTexture.IndexOf("]")
            Dim strCol As String = strTexture.Substring(ipos + 1, ipos1 - ipos - 1)
            Dim arr() As String = Split(strCol, ",")
            If arr.Length > 2 Then
                Dim r, g, b As Integer
                r = Val(arr(0))
                g = Val(arr(1))
                b = Val(arr(2))
                GetColorInTextureString = RGB(r, g, b)
            End If
        End If
    End Function

    '------------------------------------------------------------------
    ' Sub:         setPartColor
    ' Purpose:     Set the color (the part has necessarily the Surface Finish component).
    '------------------------------------------------------------------
    Public Sub setPartColor(ByVal objPart As Object, ByVal lColor As Long)
        Dim objSurfInstInfoList, objSurfInstInfo, objSurfFin As Object

        objSurfInstInfoList = objPart.Components(triShapeFinish)
        If objSurfInstInfoList.count = 0 Then
            objSurfInstInfo = objSurfInstInfoList.Add
        Else
            objSurfInstInfo = objSurfInstInfoList.Item(1)
        End If
        objSurfFin = objSurfInstInfo.SurfaceFinish
        objSurfFin.SurfaceColor = lColor
    End Sub


    '------------------------------------------------------------------
    ' Function:     GetPointDistance
    ' Purpose:      Get the point distance
    '------------------------------------------------------------------
    Public Function GetPointDistance(ByVal dx1 As Double, ByVal dy1 As Double, ByVal dz1 As Double, ByVal dx2 As Double, ByVal dy2 As Double, ByVal dz2 As Double) As Double
        Dim dx As Double
        Dim dy As Double
        Dim dz As Double
        Dim dRes As Double
        dx = dx1 - dx2
        dy = dy1 - dy2
        dz = dz1 - dz2
        dRes = Math.Sqrt(Math.Pow(dx, 2) + Math.Pow(dy, 2) + Math.Pow(dz, 2))
        Return dRes
    End Function

    '------------------------------------------------------------------
    ' Function:     EvaluateExpression
    ' Purpose:      Perform a Logic , Math, String Function  - dH = height, dL = length, dS = Spessore
    '------------------------------------------------------------------
    Public Function EvaluateExpression(ByVal command As String, Optional ByVal dH As Double = 0, Optional ByVal dL As Double = 0, Optional ByVal dS As Double = 0) As Double
        If command = "" Then Return 0
        If command.Trim = "" Then Return 0
        If IsNumeric(command) Then Return Val(command)

        ' Make a new instance of the provider.
        Dim provider As New VBCodeProvider

        ' Build the parameters for source compilation.
        Dim cp As New CompilerParameters

        ' We usually don't want an executable
        cp.GenerateExecutable = False

        ' We usually don't want to save to disk
        cp.GenerateInMemory = True

        ' Generate the source code for the function to evaluate
        Dim source As String = "Imports System" & Environment.NewLine & _
                   "Namespace ns " & Environment.NewLine & _
                   "Public Class class1" & Environment.NewLine & _
                   "Public Shared Function Evaluate()" & Environment.NewLine & _
                     "Dim H as double = " & dH.ToString.Replace(",", ".") & Environment.NewLine & _
                     "Dim L as double = " & dL.ToString.Replace(",", ".") & Environment.NewLine & _
                             "Dim S as double = " & dS.ToString.Replace(",", ".") & Environment.NewLine & _
                         "Evaluate = " & command & Environment.NewLine & _
                     "End Function" & Environment.NewLine & _
                     "End Class" & Environment.NewLine & _
                   "End Namespace"


        ' Compile source
        Dim results As CompilerResults = provider.CompileAssemblyFromSource(cp, _
                                             New String() {source})

        If results.Errors.Count > 0 Then
            source = "Imports System" & Environment.NewLine & _
                       "Namespace ns " & Environment.NewLine & _
                       "Public Class class1" & Environment.NewLine & _
                       "Public Shared Function Evaluate()" & Environment.NewLine & _
                       "Dim H as double = " & dH.ToString.Replace(",", ".") & Environment.NewLine & _
                       "Dim L as double = " & dL.ToString.Replace(",", ".") & Environment.NewLine & _
                               "Dim S as double = " & dS.ToString.Replace(",", ".") & Environment.NewLine & _
                               command & Environment.NewLine & _
                       "End Function" & Environment.NewLine & _
                       "End Class" & Environment.NewLine & _
                       "End Namespace"

            ' Compile source
            results = provider.CompileAssemblyFromSource(cp, _
                                                 New String() {source})

            If results.Errors.Count > 0 Then
                File.Delete(cp.OutputAssembly)
                Throw New ArgumentOutOfRangeException("Invalid Expression - please use something VB could evaluate")
            Else
                ' Execute the evaluation and get the results

                ' mi serve il riferimento all'ultima funzione, quella fatta con Evaluate = car1.Offset1
                Dim minfo As MethodInfo = results.CompiledAssembly.GetType("ns.class1").GetMethod("Evaluate")
                EvaluateExpression = Convert.ToDouble(minfo.Invoke(Nothing, Nothing)) ' In questo modo funziona anche il RoundOff.
            End If
        Else

            ' mi serve il riferimento all'ultima funzione, quella fatta con Evaluate = car1.Offset1
            Dim minfo As MethodInfo = results.CompiledAssembly.GetType("ns.class1").GetMethod("Evaluate")

            'Cancella il file dell'assemblea risultante
            File.Delete(cp.OutputAssembly)

            EvaluateExpression = Convert.ToDouble(minfo.Invoke(Nothing, Nothing)) ' In questo modo funziona anche il RoundOff.

        End If

    End Function

    '------------------------------------------------------------------
    ' Function:     GetParamInShape
    ' Purpose:      Get a length parameter in a shape
    '------------------------------------------------------------------
    Public Function GetParamInShape(ByVal objShape As Object, ByVal strParName As String, Optional ByRef dValue As Double = 0, Optional ByRef dExpression As String = "") As Long
        If objShape.Components(triParameters).Count > 0 Then
            Dim objParameters As Object
            Dim i As Integer
            Dim lParID As Long
            objParameters = objShape.Components(triParameters).Item(1)
            For i = 1 To objParameters.NumberOfParameters
                lParID = objParameters.GetParameterAt(i)
                If objParameters.ParameterName(lParID) = strParName Then
                    dExpression = objParameters.ParameterExpression(lParID)
                    dValue = objParameters.ParameterValue(lParID)
                    Return lParID
                End If
            Next
        End If
    End Function

    '------------------------------------------------------------------
    ' Function:     SetLengthParamInShape
    ' Purpose:      Set or create a length parameter in a shape
    '------------------------------------------------------------------
    Public Function SetLengthParamInShape(ByVal objShape As Object, ByVal strParName As String, Optional ByVal dValue As Double = 0, Optional ByVal dExpression As String = "") As Long
        Dim objParameters As Object
        If objShape.Components(triParameters).Count = 0 Then
            objParameters = objShape.Components(triParameters).Add
        Else
            objParameters = objShape.Components(triParameters).Item(1)
        End If
        If Not objParameters Is Nothing Then
            Dim i As Integer
            Dim lParID As Long
            For i = 1 To objParameters.NumberOfParameters
                lParID = objParameters.GetParameterAt(i)
                If objParameters.ParameterName(lParID) = strParName Then
                    If dExpression <> "" Then objParameters.ParameterExpression(lParID) = dExpression Else objParameters.ParameterValue(lParID) = dValue
                    Return lParID
                End If
            Next

            lParID = objParameters.CreateNewParameter(triParameterTypeLength, strParName, dValue)
            If dExpression <> "" Then objParameters.ParameterExpression(lParID) = dExpression
            Return lParID

        End If

    End Function

    Public Function GetAPIVersion(objApplication As Object) As String
        Dim cIZApp As IZBaseApp
        On Error Resume Next ' Il codice funziona anche se non viene trovata l'applicazione IronCAD 
        Dim base As Object
        base = objApplication.ZIronCADApp
        If base Is Nothing Then
            base = objApplication.ZInovateApp
        End If
        On Error GoTo 0
        If base Is Nothing Then
            Return ""
        End If
        cIZApp = base


        Return cIZApp.ApiVersion

    End Function


End Module
