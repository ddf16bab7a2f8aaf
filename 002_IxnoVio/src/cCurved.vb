' Wraps one curved panel in an IronCAD scene as a COM add-on class. It creates the panel on
' drag-and-drop, reopens it for editing on double-click and refreshes it on the shape's update
' event. Panel data is kept in step mainly across three places: the part's variable component
' (SetPanelData/GetPanelData), a named attribute set on the element
' (SetPanelAttributes/GetPanelAttributes), and the element's BOM fields and custom properties.
' Geometry comes from the sweep shape: L and S are its named parameters, and H is the measured
' length of its swept profile. Part number and description can be generated from templates with
' <H>, <L>, <S>, <T> and <C> placeholders, and price follows from the unit of measure, the
' oversize options and the discard percentage. An instance binds to a shape through a constructor,
' DblClick, Update or the drag-drop handler, and most other members assume that binding is already
' in place.
Imports interop.IronCADCOMInterop
Imports interop.ICApiIronCAD
Imports System.Math
Imports System.Runtime.InteropServices.ComTypes

''' <summary>
''' The GUID here is the same value that CLASS_ID holds in braces. SetShapeBehavior writes CLASS_ID
''' into each created shape's add-on component, so changing one without the other leaves new shapes
''' carrying a class ID that differs from this class.
''' </summary>
<System.Runtime.InteropServices.Guid("7933F6F2-3343-4a34-BB72-9B5729899490"), System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None), System.Runtime.InteropServices.ProgId("IxnoVio.Curved")> Public Class Curved
    'Cab data
    Dim m_dblH As Double 'altezza
    ''' <summary>
    ''' Cached L. The L getter rereads it from the shape's "L" parameter, while the setter, Update
    ''' and DblClick write it.
    ''' </summary>
    Dim m_dblL As Double 'lunghezza
    Dim m_dblS As Double 'profondità
    ''' <summary>
    ''' Pushed to the part only when above zero. It is not saved to the variable slots or the
    ''' attribute set.
    ''' </summary>
    Dim m_dblDensity As Double
    Dim m_strCodice As String 'codice del Pannello incassato
    Dim m_strDescr As String 'descrizione del pannello incassato
    Dim m_strCatMaterial As String 'categoria di appartenenza del materiale
    Dim m_strMateriale As String 'nome reale del pannello
    Dim m_strMaterialType As String
    Dim m_strCategory As String 'categoria 
    ''' <summary>
    ''' Joined with a ";" after each entry when saved, and split back with empty entries removed
    ''' when loaded.
    ''' </summary>
    Dim m_strDepartments() As String 'reparti di produzione
    Dim m_bApplyTexture As Boolean 'flag apply texture
    Dim m_strTexture As String 'nome della texture
    ''' <summary>
    ''' Passed to SetSurfaceFinishOnPart together with the texture; clearing the texture passes 100
    ''' instead.
    ''' </summary>
    Dim m_iTransparency As Integer 'valore di trasparenza
    ''' <summary>
    ''' Selects the quantity rule in getQuantity. 0 counts one piece, 1 uses the cut L in metres,
    ''' and 2 uses the cut H by L area in square metres; any other value gives no quantity.
    ''' </summary>
    Dim m_iUnitOfMeasure As Integer 'Unità di misura per calcolare il prezzo .....
    Dim m_dUnitPrice As Double 'prezzo unitario
    Dim m_strCodeExpression As String 'espressione x il codice
    Dim m_strDescrExpression As String 'espressione x la descrizione
    ''' <summary>
    ''' Percentage added on top of the metre or square-metre quantity; it has no effect under unit
    ''' 0.
    ''' </summary>
    Dim m_dDiscard As Double
    ''' <summary>
    ''' Passed with the texture to SetSurfaceFinishOnPart; clearing the texture passes 0.
    ''' </summary>
    Dim m_iSensoVena As Integer
    ''' <summary>
    ''' Custom property title/value pairs, indexed by each property's position on the element.
    ''' </summary>
    Dim m_tDCustoms() As tCustomData 'customData
    ''' <summary>
    ''' Oversize mode per dimension, read by getMisuraSezionataOfPanel. Modes 0 and 2 add the
    ''' evaluated expression, and mode 1 adds it as a percentage of the dimension.
    ''' </summary>
    Dim m_iIDOverDimH As Integer
    Dim m_iIDOverDimL As Integer
    Dim m_iIDOverDimS As Integer
    ''' <summary>
    ''' Oversize expressions, evaluated against the cached H, L and S.
    ''' </summary>
    Dim m_strOverDimH As String
    Dim m_strOverDimL As String
    Dim m_strOverDimS As String

    ''' <summary>
    ''' Compound part that owns the sweep shape. It is Nothing after a constructor whose BOM read
    ''' failed.
    ''' </summary>
    Dim m_objPartPanel As Object 'Part
    ''' <summary>
    ''' Sweep shape that carries the L and S parameters, the size box and the path whose length
    ''' gives H.
    ''' </summary>
    Dim m_objShapePanel As Object 'IShape
    ''' <summary>
    ''' API element for the same part. It is used for BOM fields, custom properties, attributes and
    ''' the surface texture.
    ''' </summary>
    Dim m_cIZPanelElm As interop.ICApiIronCAD.IZElement ' Element IronCAD
    ''' <summary>
    ''' Parent that new panels are created under: either the page root or a selected group.
    ''' </summary>
    Dim m_objShapeParent As Object
    Dim m_objPage As Object

    Const CLASS_ID As String = "{7933F6F2-3343-4a34-BB72-9B5729899490}"

    ''' <summary>
    ''' Parameterless constructor. COM needs it to create the class from its ProgId, and the fields
    ''' stay empty until a binding method runs.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Binds to an existing part and loads its data. On a failed BOM read, PartPanel returns
    ''' Nothing, which lets a caller detect the failure.
    ''' </summary>
    Public Sub New(ByVal objShapePart As Object)
        m_objPartPanel = objShapePart
        m_objShapePanel = GetIShapePanelFromCurvedPart(m_objPartPanel)
        m_cIZPanelElm = XformShapeToIZElement(m_objPartPanel)
        If (GetBOMInformation() = False) Then
            m_objPartPanel = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same as the other binding constructor, but it takes the element as given instead of deriving
    ''' it from the part.
    ''' </summary>
    Public Sub New(ByVal cIZelm As interop.ICApiIronCAD.IZElement, ByVal objShapePart As Object)
        m_objPartPanel = objShapePart
        m_objShapePanel = GetIShapePanelFromCurvedPart(m_objPartPanel)
        m_cIZPanelElm = cIZelm
        If (GetBOMInformation() = False) Then
            m_objPartPanel = Nothing
        End If
    End Sub

    Public ReadOnly Property PartPanel() As Object
        Get
            Return m_objPartPanel
        End Get
    End Property

    Public ReadOnly Property PanelIZElement() As interop.ICApiIronCAD.IZElement
        Get
            Return m_cIZPanelElm
        End Get
    End Property

    Property MaterialCategory() As String
        Get
            Return m_strCatMaterial
        End Get
        Set(ByVal Value As String)
            m_strCatMaterial = Value
        End Set
    End Property

    Property Materiale() As String
        Get
            Return m_strMateriale
        End Get
        Set(ByVal Value As String)
            m_strMateriale = Value
        End Set
    End Property


    Property Category() As String
        Get
            Return m_strCategory
        End Get
        Set(ByVal Value As String)
            m_strCategory = Value
        End Set
    End Property

    Property Departments() As String()
        Get
            Return m_strDepartments
        End Get
        Set(ByVal Value As String())
            m_strDepartments = Value
        End Set
    End Property


    Property MaterialType() As String
        Get
            Return m_strMaterialType
        End Get
        Set(ByVal Value As String)
            ' Category and material are passed with their current values, so set MaterialCategory
            ' and Materiale before MaterialType. The call also receives this instance.
            m_strMaterialType = Value
            'recupero le info della texture
            GetPanelTextureByMaterialType(m_strCatMaterial, m_strMateriale, Me)
        End Set
    End Property

    ''' <summary>
    ''' The getter rereads the "L" parameter on every call, so it reflects edits made in the scene.
    ''' It returns 0 when the shape has no "L" parameter.
    ''' </summary>
    Public Property L() As Double
        Get
            m_dblL = GetPanelParam_L()
            L = m_dblL
        End Get
        Set(ByVal Value As Double)
            m_dblL = Value
            ' This writes through to the model only when the parameter has no expression, but the
            ' cached value changes either way.
            changePanelParamL(m_dblL)
            m_objShapePanel.resetsizebox()
            ' Both templates are re-evaluated with the new L. An empty result keeps the current
            ' description and code instead of blanking them. <H> uses the cached H, which this
            ' setter does not refresh.
            Dim strVal As String
            strVal = EvaluateCodeExpression(m_strDescrExpression)
            If strVal <> "" Then
                m_strDescr = strVal
            End If
            strVal = EvaluateCodeExpression(m_strCodeExpression)
            If strVal <> "" Then
                m_strCodice = strVal
            End If
        End Set
    End Property

    Public ReadOnly Property H() As Double
        Get
            ' Recomputed from the profile on every read; it is 0 if the sweep or its path cannot
            ' be read.
            m_dblH = calcLengthOfPanel()
            H = m_dblH
        End Get
    End Property

    Public Property S() As Double
        Get
            m_dblS = GetPanelParam_S()
            S = m_dblS
        End Get
        Set(ByVal Value As Double)
            ' Same flow as the L setter, without resetting the size box.
            m_dblS = Value
            changePanelParamS(m_dblS)
            Dim strVal As String
            strVal = EvaluateCodeExpression(m_strDescrExpression)
            If strVal <> "" Then
                m_strDescr = strVal
            End If
            strVal = EvaluateCodeExpression(m_strCodeExpression)
            If strVal <> "" Then
                m_strCodice = strVal
            End If
        End Set
    End Property
    Property Density() As Double
        Get
            Density = m_dblDensity
        End Get
        Set(ByVal Value As Double)
            m_dblDensity = Value
        End Set
    End Property
    Property ApplyTexture() As Boolean
        Get
            Return m_bApplyTexture
        End Get
        Set(ByVal Value As Boolean)
            m_bApplyTexture = Value
            ' Texture, Transparency and GrainDirection are read at this point, so set them before
            ' ApplyTexture. With False, the finish is cleared: empty texture, transparency 100 and
            ' grain 0.
            If (m_bApplyTexture = True) Then
                SetSurfaceFinishOnPart(m_cIZPanelElm, m_strTexture, m_iTransparency, m_iSensoVena)
            Else
                SetSurfaceFinishOnPart(m_cIZPanelElm, "", 100, 0)
            End If
            ' Updating the first shape of the history component makes the texture change show on
            ' the panel. Any failure here is ignored.
            Try
                m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triHistory).Item(1).Shapes.Item(1).update() 'Forza un aggiornamento sul pannello in modo da aggiornare la texture
            Catch ex As Exception

            End Try
        End Set
    End Property
    Property Texture() As String
        Get
            Return m_strTexture
        End Get
        Set(ByVal Value As String)
            m_strTexture = Value
        End Set
    End Property
    Property Transparency() As Integer
        Get
            Return m_iTransparency
        End Get
        Set(ByVal Value As Integer)
            m_iTransparency = Value
        End Set
    End Property
    Property UnitOfMeasure() As Integer
        Get
            Return m_iUnitOfMeasure
        End Get
        Set(ByVal Value As Integer)
            m_iUnitOfMeasure = Value
        End Set
    End Property
    Property UnitPrice() As Double
        Get
            Return m_dUnitPrice
        End Get
        Set(ByVal Value As Double)
            m_dUnitPrice = Value
        End Set
    End Property
    Property CodeExpression() As String
        Get
            Return m_strCodeExpression
        End Get
        Set(ByVal Value As String)
            m_strCodeExpression = Value
            ' Unlike the L and S setters, the result is stored even when empty, so clearing the
            ' template also clears the part number.
            m_strCodice = EvaluateCodeExpression(m_strCodeExpression)
        End Set
    End Property
    Property DescrExpression() As String
        Get
            Return m_strDescrExpression
        End Get
        Set(ByVal Value As String)
            m_strDescrExpression = Value
            ' As with CodeExpression, an empty template blanks the description.
            m_strDescr = EvaluateCodeExpression(m_strDescrExpression)
        End Set
    End Property
    Property Discard() As Double
        Get
            Return m_dDiscard
        End Get
        Set(ByVal Value As Double)
            m_dDiscard = Value
        End Set
    End Property
    Property OverdimOptionH() As Integer
        Get
            Return m_iIDOverDimH
        End Get
        Set(ByVal Value As Integer)
            m_iIDOverDimH = Value
        End Set
    End Property
    Property OverdimOptionL() As Integer
        Get
            Return m_iIDOverDimL
        End Get
        Set(ByVal Value As Integer)
            m_iIDOverDimL = Value
        End Set
    End Property
    Property OverdimOptionS() As Integer
        Get
            Return m_iIDOverDimS
        End Get
        Set(ByVal Value As Integer)
            m_iIDOverDimS = Value
        End Set
    End Property
    Property OverdimValueH() As String
        Get
            Return m_strOverDimH
        End Get
        Set(ByVal Value As String)
            m_strOverDimH = Value
        End Set
    End Property
    Property OverdimValueL() As String
        Get
            Return m_strOverDimL
        End Get
        Set(ByVal Value As String)
            m_strOverDimL = Value
        End Set
    End Property
    Property OverdimValueS() As String
        Get
            Return m_strOverDimS
        End Get
        Set(ByVal Value As String)
            m_strOverDimS = Value
        End Set
    End Property
    Property PartNumber() As String
        Get
            Return m_strCodice
        End Get
        Set(ByVal Value As String)
            m_strCodice = Value
        End Set
    End Property
    Property Description() As String
        Get
            Return m_strDescr
        End Get
        Set(ByVal Value As String)
            m_strDescr = Value
        End Set
    End Property
    Property GrainDirection() As Integer
        Get
            Return m_iSensoVena

        End Get
        Set(ByVal Value As Integer)
            m_iSensoVena = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the field's array itself, so changes the caller makes to its entries reach
    ''' setBOMInformations.
    ''' </summary>
    Property CustomData() As tCustomData()
        Get
            Return m_tDCustoms
        End Get
        Set(ByVal Value As tCustomData())
            m_tDCustoms = Value
        End Set
    End Property

    ''' <summary>
    ''' Handler for the shape's update event, enabled in SetShapeBehavior. It rebinds to the given
    ''' part and takes the first shape of the part's history component as the sweep shape.
    ''' </summary>
    Public Sub Update(ByVal objShape As Object)
        Dim objSceneUtils As New ICAOCommon.SceneUtils
        Dim objSizeBox As Object
        m_objPartPanel = objShape
        m_objShapePanel = m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triHistory).Item(1).Shapes.Item(1)

        objSizeBox = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triSizeBox).Item(1)
        ' Width handles visible (value 0) is the state EnableSizeboxHandles sets on creation. Only
        ' then is L taken from the size box width, pushed back into the "L" parameter, and the
        ' other values reread. Otherwise only the part update at the end runs.
        If (objSizeBox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideWidthHandles).Value = 0) Then 'bottom panel
            Dim dTmp1, dTmp2 As Double
            ' The middle output of GetSizeboxDimension lands in m_dblL; the other two are
            ' discarded.
            GetSizeboxDimension(m_objShapePanel, dTmp1, m_dblL, dTmp2)
            ' This must follow the size box read, because updatePanelParams writes the cached L
            ' into the parameter.
            updatePanelParams()
            m_dblS = GetPanelParam_S()
            m_dblH = calcLengthOfPanel()
            GetPanelData()
            m_cIZPanelElm = XformShapeToIZElement(m_objPartPanel)
            ' The element is recreated from the part before the BOM fields are written, so the
            ' fields go to the current element.
            Dim cZPart As interop.ICApiIronCAD.IZPart
            cZPart = m_cIZPanelElm
            Dim strVal As String
            ' Non-empty results go both to the fields and to the BOM, so part number and
            ' description track the new size.
            strVal = EvaluateCodeExpression(m_strDescrExpression)
            If strVal <> "" Then
                m_strDescr = strVal
                cZPart.BOMDescription = m_strDescr
            End If
            strVal = EvaluateCodeExpression(m_strCodeExpression)
            If strVal <> "" Then
                m_strCodice = strVal
                cZPart.BOMPartNumber = m_strCodice
            End If
        End If
        ' Runs whether or not the size box branch was taken.
        m_objPartPanel.update()
        objSceneUtils = Nothing
    End Sub

    ''' <summary>
    ''' Double-click handler. It opens the editing dialog only when the license file exists and its
    ''' check passes. With no file present it does nothing and shows no message.
    ''' </summary>
    Public Sub DblClick(ByVal objShape As Object, ByVal x As Long, ByVal Y As Long)
        Dim bResult As Boolean
        If My.Computer.FileSystem.FileExists(GetAppFolder() & "\JalsarioEng.lic") Then
            With New JalsarioMain.JalsarioLic
                Dim profileID As Long = 0
                Dim SN As Long = 0

                .SilentMode = False
                profileID = .verifyGARDENIALicense(GetAppFolder() & "\JalsarioEng.lic", "", SN)
                ' Accepted only when profileID minus SN equals this fixed value.
                If profileID - SN = 90929500 Then
                    bResult = True
                Else
                    bResult = False
                End If
            End With
            If bResult = False Then
                MessageBox.Show("LicenseFile is not valid !" & vbNewLine & "Please contact the Technical Support", "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        If (bResult = True) Then
            m_objPartPanel = objShape
            m_objShapePanel = GetIShapePanelFromCurvedPart(m_objPartPanel)
            m_cIZPanelElm = XformShapeToIZElement(m_objPartPanel)
            ' A failed BOM read ends the handler without opening a dialog.
            If (GetBOMInformation() = True) Then
                Dim objSizeBox = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triSizeBox).Item(1)
                ' With width handles shown, L comes from the size box; otherwise it comes from the
                ' "L" parameter.
                If (objSizeBox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideWidthHandles).Value = 0) Then  'bottom
                    Dim dTmp1, dTmp2 As Double
                    GetSizeboxDimension(m_objShapePanel, dTmp1, m_dblL, dTmp2)
                Else
                    m_dblL = GetPanelParam_L()
                End If
                m_dblS = GetPanelParam_S()
                m_dblH = calcLengthOfPanel()
                GetPanelData()
                Dim objWnd As Win32HWNDWrapper
                Dim dlgCurvedPanel = New dlgCurved
                Dim objApp As Object
                Dim iPtrApp As Integer

                ' The CAD application's window handle is wrapped as the dialog's owner, as in the
                ' drag-drop handler.
                objApp = m_objPartPanel.page.application
                iPtrApp = objApp.hwnd
                objWnd = New Win32HWNDWrapper(iPtrApp)

                dlgCurvedPanel.ICBaseApp = m_cIZPanelElm.Application
                ' OnEdit True tells the dialog it is editing an existing panel; the drag-drop path
                ' passes False. The dialog works on this instance.
                dlgCurvedPanel.OnEdit = True
                dlgCurvedPanel.GARDENIAPanel = Me
                dlgCurvedPanel.Show(objWnd)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Drop handler that creates a new curved panel. It checks the license, finds the API
    ''' application, picks a parent and placement from the drop, creates the part with stored
    ''' default sizes, and opens the dialog for it.
    ''' </summary>
    Public Sub OnDragDropCreateCurvedPanel(ByVal pDragDropHook As Object)

        Dim curApp As Object
        Dim cZBaseApp As interop.ICApiIronCAD.IZBaseApp
        Dim theShape As Object
        Dim animation As Object
        Dim dAngle As Double
        ' Feature ID passed to the hardware-key check.
        Dim iIdToCheck As Integer = 10 ' Per trattare qualsiasi tipo di ante devo verificare una sola chiave x tutto
        Dim bResult As Boolean
        ' License order: first the license file. If the file is missing or rejected, the hardware
        ' key's feature check runs. If no key is connected, the file check runs again. Only a
        ' connected key that lacks the feature skips the second file check and shows the key's
        ' status report.
        If My.Computer.FileSystem.FileExists(GetAppFolder() & "\JalsarioEng.lic") Then
            With New JalsarioMain.JalsarioLic
                Dim profileID As Long = 0
                Dim SN As Long = 0

                .SilentMode = False
                profileID = .verifyGARDENIALicense(GetAppFolder() & "\JalsarioEng.lic", "", SN)
                If profileID - SN = 90929500 Then
                    bResult = True
                Else
                    bResult = False
                End If
            End With
            If bResult = False Then
                MessageBox.Show("LicenseFile is not valid !" & vbNewLine & "Please contact the Technical Support", "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        If bResult = False Then
            Dim oikLicMgr As New GARDENIASafeLib.SafeLib(GetAppFolder() & "\Bin\")
            If oikLicMgr.verifyLicensedFeature(iIdToCheck) Then
                bResult = True
            Else
                If oikLicMgr.IsKeyNotConnected() Then
                    With New JalsarioMain.JalsarioLic
                        Dim profileID As Long = 0
                        Dim SN As Long = 0

                        .SilentMode = False
                        profileID = .verifyGARDENIALicense(GetAppFolder() & "\JalsarioEng.lic", "", SN)
                        If profileID - SN = 90929500 Then
                            bResult = True
                        Else
                            bResult = False
                        End If
                    End With
                    If bResult = False Then
                        MessageBox.Show("License not found !" & vbNewLine & "Please contact the Technical Support", "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    Dim strResult As String
                    strResult = oikLicMgr.GetReportStatus()
                    MessageBox.Show("Error reading the HWKey !" & vbNewLine & strResult & vbNewLine & vbNewLine & "Please contact the Technical Support", "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    bResult = False
                End If
            End If
        End If

        If bResult = True Then
            ' The API application is read as ZIronCADApp and, if that fails or gives Nothing, as
            ' ZInovateApp. Each attempt ignores its own error, so cZBaseApp can still be Nothing
            ' when passed to the dialog.
            curApp = pDragDropHook.application
            cZBaseApp = Nothing
            Try
                cZBaseApp = curApp.ZIronCADApp
            Catch ex As Exception
            End Try
            Try
                If cZBaseApp Is Nothing Then
                    cZBaseApp = curApp.ZInovateApp
                End If
            Catch ex As Exception
            End Try

            m_objPage = pDragDropHook.Page
            ' The default parent is the page root. It becomes the first selected shape only when
            ' that shape is a group.
            m_objShapeParent = pDragDropHook.Page.shape
            Dim objParent As Object
            objParent = Nothing
            If pDragDropHook.Page.SelectedItems(IronCADCOMInterop.EyeSelectedItemsTypes.triShape).Count > 0 Then
                If pDragDropHook.Page.SelectedItems(IronCADCOMInterop.EyeSelectedItemsTypes.triShape).Item(1).Type = IronCADCOMInterop.EyeShapeTypes.triGroupShape Then
                    m_objShapeParent = pDragDropHook.Page.SelectedItems(IronCADCOMInterop.EyeSelectedItemsTypes.triShape).Item(1)
                End If
            End If
            Dim vecTmp As New ICAOCommon.ICVector4d
            Dim vecRotTemp As New ICAOCommon.ICVector4d
            Dim angleTemp As Double
            ' A face or edge hit places and orients the panel on the hit geometry. Any other drop
            ' uses the raw hit point with no rotation.
            If pDragDropHook.HitElementType = IronCADCOMInterop.EyeHitElementTypes.triElementHitTypeEdge Or pDragDropHook.HitElementType = IronCADCOMInterop.EyeHitElementTypes.triElementHitTypeFace Then
                setPositionOnShape(pDragDropHook, vecTmp, vecRotTemp, angleTemp)
            Else
                vecTmp.SetPosition(pDragDropHook.HitPointX(1), pDragDropHook.HitPointy(1), pDragDropHook.HitPointz(1))
                vecRotTemp.SetPosition(0, 0, 0)
                angleTemp = 0
            End If
            ' Default L and S come from the stored settings, or 100 and 10 when absent. Val turns
            ' an unparsable stored value into 0.
            m_dblL = Val(GetSetting("JalsarioEng-Panel", "PanelCurved", "L", 100))
            m_dblS = Val(GetSetting("JalsarioEng-Panel", "PanelCurved", "S", 10)) 'Imposto la profondità (S) di default pari a 10 che corrisponde allo spessore del pannello
            ' A stored S above 100 is reset to 10; any value at or below 100, including 0, is
            ' kept.
            If m_dblS > 100 Then
                m_dblS = 10
            End If
            ' Creation uses the m_dblL and m_dblS set just above. The returned object is the new
            ' assembly, so the position and rotation below apply to it.
            theShape = CreateCurvedPanelPart(m_objShapeParent, True)
            setShapePosition(theShape, vecTmp.X, vecTmp.Y, vecTmp.Z)
            setShapeRotation(theShape, vecRotTemp.X, vecRotTemp.Y, vecRotTemp.Z, angleTemp)
            theShape.page.update()
            Dim objWnd As Win32HWNDWrapper
            Dim dlgCurvedPanel = New dlgCurved
            Dim objApp As Object
            Dim iPtrApp As Integer

            objApp = pDragDropHook.application
            iPtrApp = objApp.hwnd
            objWnd = New Win32HWNDWrapper(iPtrApp)

            dlgCurvedPanel.ICBaseApp = cZBaseApp
            dlgCurvedPanel.OnEdit = False
            dlgCurvedPanel.GARDENIAPanel = Me
            ' The CAD window is the owner, so the dialog stays above it while modeless. The
            ' dialog works on this instance through GARDENIAPanel.
            dlgCurvedPanel.Show(objWnd)
        End If
    End Sub

    ''' <summary>
    ''' Writes dL to the shape's "L" parameter only when that parameter has no expression. It then
    ''' mirrors the value to the size box and updates the shape and the part. With a driven or
    ''' missing "L", nothing changes, including m_dblL.
    ''' </summary>
    Public Sub changePanelParamL(ByVal dL As Double)
        If m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Count > 0 Then
            Dim objParams = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Item(1)
            If Not objParams Is Nothing Then
                Dim i As Integer
                Dim lParamID As Long
                ' Parameters are visited by position, from 1 to NumberOfParameters. GetParameterAt
                ' maps a position to the ID that the name, expression and value calls take.
                For i = 1 To objParams.NumberOfParameters
                    lParamID = objParams.GetParameterAt(i)
                    If objParams.ParameterName(lParamID) = "L" Then
                        If objParams.ParameterExpression(lParamID) = "" Then 'not driven by formula
                            objParams.ParameterValue(lParamID) = dL
                            m_dblL = dL

                            Dim objPos = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triSizeBox).Item(1)
                            ' Width is mirrored only when the size box shows box and handles. With
                            ' handles only, the state EnableSizeboxHandles sets, it is left as is.
                            If (objPos.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triDisplayType).Value = IronCADCOMInterop.EyeSizeboxDisplayTypes.triBoxAndHandles) Then
                                objPos.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triWidth).Value = dL 'per aggiornalro anche sulla sizebox
                            End If

                            m_objShapePanel.Update()
                            m_objPartPanel.Update()
                            Exit For
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as changePanelParamL but for "S", without the size box step.
    ''' </summary>
    Public Sub changePanelParamS(ByVal dS As Double)
        If m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Count > 0 Then
            Dim objParams = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Item(1)
            If Not objParams Is Nothing Then
                Dim i As Integer
                Dim lParamID As Long
                For i = 1 To objParams.NumberOfParameters
                    lParamID = objParams.GetParameterAt(i)
                    If objParams.ParameterName(lParamID) = "S" Then
                        If objParams.ParameterExpression(lParamID) = "" Then  'not driven by formula
                            objParams.ParameterValue(lParamID) = dS
                            m_dblS = dS

                            m_objShapePanel.Update()
                            m_objPartPanel.Update()
                            Exit For
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pushes every stored value to the element: BOM fields, a rebuilt custom property list, the
    ''' variable slots, the attribute set, material and density, and then the extension object. It
    ''' returns True whenever it completes; errors outside its Try blocks reach the caller.
    ''' </summary>
    Public Function setBOMInformations() As Boolean

        Dim cZPart As interop.ICApiIronCAD.IZPart
        cZPart = m_cIZPanelElm
        cZPart.BOMDescription = m_strDescr
        cZPart.BOMPartNumber = m_strCodice

        If m_tDCustoms Is Nothing Then
            ' An empty list gets 36 blank slots, which the loop below skips because their titles
            ' are empty.
            ReDim m_tDCustoms(35)
        End If

        Dim objPartPropMgr As interop.ICApiIronCAD.IZCustomPropMgr
        objPartPropMgr = m_cIZPanelElm.Item(True)
        Dim objpartProp As interop.ICApiIronCAD.IZPartProperty
        Dim j As Integer
        ' The upper bound is fixed at the count taken when the loop starts, so the loop makes
        ' exactly that many removals of the entry at position 1.
        For j = 1 To objPartPropMgr.Count
            objPartPropMgr.RemoveAt(1)
        Next

        If Not m_tDCustoms Is Nothing Then
            If m_tDCustoms.Length > 0 Then
                Dim i As Integer
                For i = 0 To m_tDCustoms.Length - 1
                    If (m_tDCustoms(i).strTitle <> "") Then
                        ' An empty value is written as "_", and that substitute is also kept in
                        ' the array.
                        If m_tDCustoms(i).strValue = "" Then
                            m_tDCustoms(i).strValue = "_"
                        End If
                        objPartPropMgr.AddCustomProp(m_tDCustoms(i).strTitle, m_tDCustoms(i).strValue, True)
                    End If
                Next
            End If
        End If

        Try
            If m_strCategory <> "" Then
                ' Category is always written, with "_" when empty. My.Resources supplies the
                ' property name.
                objPartPropMgr.AddCustomProp(My.Resources.SN_CATEGORY, m_strCategory, True)
            Else
                objPartPropMgr.AddCustomProp(My.Resources.SN_CATEGORY, "_", True)
            End If
        Catch ex As Exception

        End Try

        ' These run after the custom list was cleared and refilled, so SetCustomDataPanel adds its
        ' material and cabinet properties on top of it.
        SetPanelData()
        SetPanelAttributes()
        SetCustomDataPanel()
        Try
            objpartProp = m_cIZPanelElm
            ' The material name is set only when the API version string parses to 10 or more.
            If (Val(m_cIZPanelElm.Application.ApiVersion) >= 10) Then
                objpartProp.SetMaterialName(m_strMateriale, False)
            End If

            If m_dblDensity > 0 Then
                objpartProp.MassDensity = m_dblDensity
            End If
        Catch ex As Exception

        End Try

        ' Its result is not checked here.
        AddEDOToElm()

        setBOMInformations = True
    End Function

    ''' <summary>
    ''' Adds the material and cabinet properties. "Material" gets the material type,
    ''' "MaterialCategory" the material name, and "MaterialGroup" the material category or
    ''' "Standard"; the element name is added too. Cabinet code and system come from the nearest
    ''' cabinet ancestor. Any error stops the method silently.
    ''' </summary>
    Private Sub SetCustomDataPanel()

        'valorizzo informazioni del cabinet su cui è stato agganciato =  "GARDENIA_CABSYSTEM"  "GARDENIA_CAB_C" 
        Try
            Dim objPartPropMgr As interop.ICApiIronCAD.IZCustomPropMgr
            objPartPropMgr = m_cIZPanelElm.Item(True)

            objPartPropMgr.AddCustomProp("Material", m_strMaterialType, True)
            objPartPropMgr.AddCustomProp("MaterialCategory", m_strMateriale, True)
            If m_strCatMaterial <> "" Then
                objPartPropMgr.AddCustomProp("MaterialGroup", m_strCatMaterial, True)
            Else
                objPartPropMgr.AddCustomProp("MaterialGroup", "Standard", True)
            End If
            objPartPropMgr.AddCustomProp("GARDENIA_CAB_N", m_cIZPanelElm.Name, True)

            Try
                Dim objTmp As Object
                Dim objTmpP As Object
                Dim strCABCode As String = ""
                Dim strCABStx As String = ""
                Dim objCabinet As Object = Nothing

                ' The element is mapped back to a scene shape on the active page so its parent
                ' chain can be walked.
                objTmp = XformIZElementToTShape(m_objPartPanel.application.activepage, m_cIZPanelElm)
                objTmpP = objTmp.parent
                Try
                    ' Stops at the nearest ancestor that is a cabinet assembly. With no
                    ' cabinet the walk throws at the top, and neither GARDENIA_CAB_C nor
                    ' GARDENIA_CAB_S is added.
                    While (True)
                        If (IsAssemblyCabinet(objTmpP.instanceshape)) Then
                            strCABCode = objTmpP.instanceshape.name
                            Try
                                Dim objZEle As IZElement
                                objZEle = XFormTShapeToIZElement(objTmpP)
                                Dim cProMgr As IZCustomPropMgr
                                cProMgr = objZEle.Item(True)
                                If (Not cProMgr Is Nothing) Then
                                    ' The cabinet's system comes from the cabinet's own custom
                                    ' property. A missing value or a read error leaves it empty,
                                    ' so that property is not added.
                                    Dim objCABStx As Object = cProMgr.GetValueByName("GARDENIA_CABSYSTEM")
                                    strCABStx = objCABStx.ToString()
                                End If
                            Catch ex As Exception

                            End Try
                            Exit While
                        Else
                            objTmpP = objTmpP.parent
                        End If
                    End While
                Catch ex As Exception

                End Try
                If strCABCode <> "" Then
                    objPartPropMgr.AddCustomProp("GARDENIA_CAB_C", strCABCode, True)
                End If
                If strCABStx <> "" Then
                    objPartPropMgr.AddCustomProp("GARDENIA_CAB_S", strCABStx, True)
                End If
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Restores state from an element through its attribute set and parameters, then reads its BOM
    ''' and custom properties. m_objPartPanel is not set here, so GetBOMInformation skips the
    ''' variable slots unless a part is already bound. Returns this instance on success and Nothing
    ''' otherwise.
    ''' </summary>
    Public Function GetPanelFromIZelement(ByVal cIZelm As interop.ICApiIronCAD.IZElement) As Curved
        GetPanelFromIZelement = Nothing
        Dim bResult As Boolean
        bResult = GetPanelAttributes(cIZelm)
        If bResult = True Then
            'leggo custom
            m_cIZPanelElm = cIZelm
            If GetBOMInformation() = True Then
                GetPanelFromIZelement = Me
            Else
                'errore custom data
            End If
        Else
            'errore leggere le siginature
        End If
    End Function

    ''' <summary>
    ''' Unit price times quantity, or 0 when getQuantity finds no quantity. Under unit 0 this is the
    ''' unit price itself.
    ''' </summary>
    Public Function GetTotalPrice() As Double
        GetTotalPrice = 0
        Dim iUM As Integer
        Dim dQty As Double
        If getQuantity(iUM, dQty) = True Then
            GetTotalPrice = m_dUnitPrice * dQty
        End If
    End Function

    Public Function getQuantity(ByRef iUM As Integer, ByRef dQty As Double) As Boolean
        iUM = m_iUnitOfMeasure
        Dim dHMis As Double
        Dim dLMis As Double
        Dim dSMis As Double

        ' Quantities use the cut sizes including oversize, not the bare H, L and S.
        If (getMisuraSezionataOfPanel(dHMis, dLMis, dSMis) = True) Then
            ' Under unit 2, H 2000, L 600 and Discard 10 give 1.2 + 0.12 = 1.32. Under unit 1
            ' the cut length is taken in metres, so 500 with Discard 10 gives 0.55. Any other unit
            ' returns False, and GetTotalPrice then gives 0.
            Select Case (m_iUnitOfMeasure)
                Case 0
                    dQty = 1
                    getQuantity = True
                Case 1 'ml
                    dQty = dLMis / 1000
                    dQty += ((dQty * m_dDiscard) / 100)
                    getQuantity = True
                Case 2 'mq
                    Dim dTmp As Double
                    dTmp = dHMis * dLMis / 1000000
                    dQty = dTmp
                    dQty += (dTmp * m_dDiscard) / 100
                    getQuantity = True
                Case Else
                    getQuantity = False
            End Select
        Else
            getQuantity = False
        End If

    End Function

    ''' <summary>
    ''' Adds each dimension's oversize to its cached value. With option 1 and an expression that
    ''' evaluates to 5, H 2000 becomes 2000 + 2000*5/100 = 2100; options 0 and 2 would give 2005. An
    ''' option outside 0 to 2 leaves that output as the caller passed it. The function always
    ''' returns True.
    ''' </summary>
    Public Function getMisuraSezionataOfPanel(ByRef dH As Double, ByRef dL As Double, ByRef dS As Double) As Boolean

        Select Case m_iIDOverDimH
            Case 0
                dH = m_dblH + EvaluateExpression(m_strOverDimH, m_dblH, m_dblL, m_dblS)

            Case 1
                dH = m_dblH + (m_dblH * (EvaluateExpression(m_strOverDimH, m_dblH, m_dblL, m_dblS) / 100.0#))
            Case 2
                dH = m_dblH
                dH = dH + EvaluateExpression(m_strOverDimH, dH, m_dblL, m_dblS)
        End Select

        Select Case m_iIDOverDimL
            Case 0
                dL = m_dblL + EvaluateExpression(m_strOverDimL, m_dblH, m_dblL, m_dblS)
            Case 1
                dL = m_dblL + ((m_dblL * EvaluateExpression(m_strOverDimL, m_dblH, m_dblL, m_dblS)) / 100.0#)
            Case 2
                dL = m_dblL + EvaluateExpression(m_strOverDimL, m_dblH, m_dblL, m_dblS)
        End Select

        Select Case m_iIDOverDimS
            Case 0
                dS = m_dblS + EvaluateExpression(m_strOverDimS, m_dblH, m_dblL, m_dblS)
            Case 1
                dS = m_dblS + ((m_dblS * EvaluateExpression(m_strOverDimS, m_dblH, m_dblL, m_dblS)) / 100.0#)
            Case 2
                dS = m_dblS + EvaluateExpression(m_strOverDimS, m_dblH, m_dblL, m_dblS)
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Builds the new panel: a fresh assembly under objParent, a compound shape in the assembly's
    ''' group as the part, and the sweep shape inside it. It locks the part anchor's rotation. It
    ''' returns the assembly, while m_objPartPanel keeps the inner part.
    ''' </summary>
    Private Function CreateCurvedPanelPart(ByVal objParent As Object, ByVal bEnableHandles As Boolean) As Object
        Dim objPartPanel As Object
        Dim objCompPart As Object

        objCompPart = createNewAssembly(objParent)
        objPartPanel = objCompPart.Components(IronCADCOMInterop.EyeShapeComponentTypes.triGroup).Item(1)
        m_objPartPanel = objPartPanel.Shapes(IronCADCOMInterop.EyeShapeTypes.triCompoundShape).Add

        CreateCurvedPanelIShape(m_objPartPanel, bEnableHandles)
        m_cIZPanelElm = XformShapeToIZElement(m_objPartPanel)
        Dim oAnchor As Object
        oAnchor = m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triAnchor).Item(1)
        oAnchor.Variable(IronCADCOMInterop.EyePositionAndAnchorComponentVariables.triRotAngle).Lock = True
        oAnchor.Variable(IronCADCOMInterop.EyePositionAndAnchorComponentVariables.triRotX).Lock = True
        oAnchor.Variable(IronCADCOMInterop.EyePositionAndAnchorComponentVariables.triRotY).Lock = True
        oAnchor.Variable(IronCADCOMInterop.EyePositionAndAnchorComponentVariables.triRotZ).Lock = True

        populateCustomNames(Me)
        Return objCompPart
    End Function

    ''' <summary>
    ''' Creates the sweep shape from the current m_dblL and m_dblS, so those must be set first. Size
    ''' box handles are set up only when bEnableHandles is True.
    ''' </summary>
    Public Function CreateCurvedPanelIShape(ByVal objPart As Object, ByVal bEnableHandles As Boolean) As Object
        'creo panello (compoundshape)
        m_objShapePanel = CreateCurvedSweepShapePanel(objPart, m_dblL, m_dblS)
        m_objShapePanel.Name = My.Resources.SN_PANELNAME
        'setto come sezione per aggancio cabinet
        Try
            Dim objZSweepF As interop.ICApiIronCAD.ZSweepFeature = Nothing
            Dim objZE As IZElement
            objZE = XformShapeToIZElement(m_objShapePanel)
            objZSweepF = objZE
            ' Lets the sweep follow a path with corners. If the element cannot be read as a sweep
            ' feature, this step is skipped.
            objZSweepF.AllowSweepAlongNonSmoothPath = True
        Catch ex As Exception

        End Try
        ' Behavior and tags are set before the part update.
        SetPanelIShapeProperty()
        objPart.Update()
        If bEnableHandles = True Then
            EnableSizeboxHandles(m_objShapePanel)
        End If
        Return m_objShapePanel
    End Function

    ''' <summary>
    ''' Tags the sweep shape's variable slots 0 and 1 with the same names SetPanelData writes on the
    ''' part, and locks the shape's position rotation. It also gives the part the double-click and
    ''' update behavior under CLASS_ID.
    ''' </summary>
    Private Sub SetPanelIShapeProperty()
        Dim objVariable As Object
        Dim objDlgUtils As New ICAOCommon.DialogUtils
        If m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Count > 0 Then
            objVariable = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Item(1)
        Else
            objVariable = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Add
        End If
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 0).Value = "JalsarioEng"
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 1).Value = "PanelCurved"

        Dim oAnchor As Object
        oAnchor = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triPosition).Item(1)
        oAnchor.Variable(IronCADCOMInterop.EyePositionAndAnchorComponentVariables.triRotAngle).Lock = True
        oAnchor.Variable(IronCADCOMInterop.EyePositionAndAnchorComponentVariables.triRotX).Lock = True
        oAnchor.Variable(IronCADCOMInterop.EyePositionAndAnchorComponentVariables.triRotY).Lock = True
        oAnchor.Variable(IronCADCOMInterop.EyePositionAndAnchorComponentVariables.triRotZ).Lock = True

        ' The behavior goes on the part, not on the sweep shape, with the update event enabled.
        SetShapeBehavior(m_objPartPanel, CLASS_ID, True)

    End Sub

    ''' <summary>
    ''' Returns the "L" parameter value, or 0 when the shape has no parameters or none named "L".
    ''' </summary>
    Private Function GetPanelParam_L() As Double
        GetPanelParam_L = 0
        If m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Count > 0 Then
            Dim objParams = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Item(1)
            If Not objParams Is Nothing Then
                Dim i As Integer
                Dim lParamID As Long

                For i = 1 To objParams.NumberOfParameters
                    lParamID = objParams.GetParameterAt(i)
                    If objParams.ParameterName(lParamID) = "L" Then
                        GetPanelParam_L = objParams.ParameterValue(lParamID)
                        Exit For
                    End If
                Next
            End If
        End If
    End Function

    Private Function GetPanelParam_S() As Double
        GetPanelParam_S = 0
        If m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Count > 0 Then
            Dim objParams = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Item(1)
            If Not objParams Is Nothing Then
                Dim i As Integer
                Dim lParamID As Long

                For i = 1 To objParams.NumberOfParameters
                    lParamID = objParams.GetParameterAt(i)
                    If objParams.ParameterName(lParamID) = "S" Then
                        GetPanelParam_S = objParams.ParameterValue(lParamID)
                        Exit For
                    End If
                Next
            End If
        End If
    End Function
    ''' <summary>
    ''' serve a togliere eventuali vincoli sui parametri dell'IComp
    ''' </summary>
    Private Sub updatePanelParams()
        ' Writes the cached L into "L" only when the parameter has no expression and its notes do
        ' not start with "@". It does not update the shape itself, and every parameter named "L"
        ' is visited.
        Dim objPanelParams As Object
        If m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Count > 0 Then
            objPanelParams = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Item(1)
            If Not objPanelParams Is Nothing Then
                Dim i As Integer
                Dim lParamID As Long
                For i = 1 To objPanelParams.NumberOfParameters
                    lParamID = objPanelParams.GetParameterAt(i)
                    If objPanelParams.ParameterName(lParamID) = "L" Then
                        If objPanelParams.ParameterExpression(lParamID) = "" And Left(objPanelParams.ParameterNotes(lParamID), 1) <> "@" Then
                            objPanelParams.ParameterValue(lParamID) = m_dblL
                        End If
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Creates or reuses the first behavior and add-on components. Both events are routed to the
    ''' add-on, whose class ID is written last.
    ''' </summary>
    Private Sub SetShapeBehavior(ByVal objShape As Object, ByVal strClassID As String, ByVal bAlsoToUpdate As Boolean)
        Dim objBehavior As Object
        Dim objAddOn As Object
        'Behavior
        If objShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triUIBehavior).Count = 0 Then
            objBehavior = objShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triUIBehavior).Add
        Else
            objBehavior = objShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triUIBehavior).Item(1)
        End If

        ' Double-click runs the add-on, which reaches DblClick, and direct moving is turned off.
        objBehavior.Variable(IronCADCOMInterop.EyeBehaviorComponentVariables.triDoubleClickEvent).Value = IronCADCOMInterop.EyeEventActions.triExecuteAddOn
        objBehavior.Variable(IronCADCOMInterop.EyeBehaviorComponentVariables.triMoveControl).Value = IronCADCOMInterop.EyeMoveBehaviorTypes.triNoMove
        If bAlsoToUpdate = True Then
            objBehavior.Variable(IronCADCOMInterop.EyeBehaviorComponentVariables.triUpdateEvent).Value = IronCADCOMInterop.EyeEventActions.triExecuteAddOn
        End If

        If objShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triAddOn).Count = 0 Then
            objAddOn = objShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triAddOn).Add
        Else
            objAddOn = objShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triAddOn).Item(1)
        End If
        objAddOn.Variable(IronCADCOMInterop.EyeAddOnComponentVariables.triClassID).Value = strClassID
    End Sub

    ''' <summary>
    ''' Fills a part number or description template. &lt;H&gt;, &lt;L&gt; and &lt;S&gt; become the
    ''' cached values rounded to integers, &lt;T&gt; the material type, and &lt;C&gt; the cabinet
    ''' name. With L 600.4 and S 18, "PAN-&lt;L&gt;x&lt;S&gt;" becomes "PAN-600x18". An empty or
    ''' unset template gives "".
    ''' </summary>
    Private Function EvaluateCodeExpression(ByVal strExpr As String) As String
        EvaluateCodeExpression = ""
        If strExpr <> "" Then
            EvaluateCodeExpression = strExpr.Trim()

            EvaluateCodeExpression = EvaluateCodeExpression.Replace("<H>", CInt(m_dblH))
            EvaluateCodeExpression = EvaluateCodeExpression.Replace("<L>", CInt(m_dblL))
            EvaluateCodeExpression = EvaluateCodeExpression.Replace("<S>", CInt(m_dblS))

            EvaluateCodeExpression = EvaluateCodeExpression.Replace("<T>", m_strMaterialType)
            If EvaluateCodeExpression.Contains("<C>") Then
                Try
                    Dim objTmp As Object
                    Dim objTmpP As Object
                    Dim strCABCode As String = ""

                    objTmp = XformIZElementToTShape(m_objPartPanel.application.activepage, m_cIZPanelElm)
                    objTmpP = objTmp.parent
                    Try
                        ' The walk does not stop at a match: each cabinet ancestor overwrites the
                        ' name, so the outermost one wins. It ends only when reading a parent
                        ' throws. With no cabinet, <C> becomes empty.
                        While (True)
                            If (IsAssemblyCabinet(objTmpP.instanceshape)) Then
                                strCABCode = objTmpP.instanceshape.name
                            End If
                            objTmpP = objTmpP.parent
                        End While
                    Catch ex As Exception

                    End Try


                    EvaluateCodeExpression = EvaluateCodeExpression.Replace("<C>", strCABCode)
                Catch ex As Exception

                End Try
            End If

        End If
    End Function

    ''' <summary>
    ''' Reads the BOM fields, the variable slots when a part is bound, and all custom properties
    ''' into m_tDCustoms. Any error returns False, which makes the constructors clear
    ''' m_objPartPanel.
    ''' </summary>
    Private Function GetBOMInformation() As Boolean

        Try
            Dim cIZPart As interop.ICApiIronCAD.IZPart

            cIZPart = m_cIZPanelElm

            m_strDescr = cIZPart.BOMDescription
            m_strCodice = cIZPart.BOMPartNumber
            ' Variable slots are read only when a part is bound; through GetPanelFromIZelement
            ' none may be.
            If m_objPartPanel IsNot Nothing Then
                GetPanelData()
            End If

            Dim iPartCustNum As Integer

            Dim cIZPartPropMgr As interop.ICApiIronCAD.IZCustomPropMgr
            cIZPartPropMgr = m_cIZPanelElm.Item(True)

            ' There are at least 36 slots (0 to 35), indexed by each property's position, and
            ' one for every custom property of the part.
            ReDim m_tDCustoms(Max(35, cIZPartPropMgr.Count - 1))
            For iPartCustNum = 0 To cIZPartPropMgr.Count - 1
                Dim strCustName As String = ""
                Dim objCustVal As Object = Nothing
                ' Position i fills slot i. A Nothing value leaves that slot's value unset.
                cIZPartPropMgr.GetAt(iPartCustNum, strCustName, objCustVal)
                m_tDCustoms(iPartCustNum).strTitle = strCustName
                If Not objCustVal Is Nothing Then
                    m_tDCustoms(iPartCustNum).strValue = objCustVal.ToString
                End If
            Next iPartCustNum

            Return True

        Catch ex As Exception
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Saves the fields into the part's variable component, creating it if needed. Text goes into
    ''' name slots and numbers into number slots, and GetPanelData must read the same slot numbers.
    ''' Slots 85 to 87 hold an oversize option as a number and its expression as a name at the same
    ''' index.
    ''' </summary>
    Private Sub SetPanelData()
        Dim objVariable As Object
        If m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Count = 0 Then
            objVariable = m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Add
        Else
            objVariable = m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Item(1)
        End If

        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 0).Value = "JalsarioEng"
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 1).Value = "PanelCurved"

        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 15).Value = m_strCatMaterial
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 17).Value = m_strMateriale
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 18).Value = m_strMaterialType
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 19).Value = m_strCategory
        Dim strDepartments As String = ""
        If Not m_strDepartments Is Nothing Then
            For Each strDepart In m_strDepartments
                strDepartments += strDepart + ";"
            Next
        End If
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 20).Value = strDepartments
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 91).Value = m_iUnitOfMeasure
        ' CInt(True) is -1, so an applied texture is stored as -1 and False as 0.
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 92).Value = CInt(m_bApplyTexture)
        ' Slot 84 is set to 1 on every save and is not read back by GetPanelData.
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 84).Value = 1
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 85).Value = m_iIDOverDimH
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 85).Value = m_strOverDimH
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 86).Value = m_iIDOverDimL
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 86).Value = m_strOverDimL
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 87).Value = m_iIDOverDimS
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 87).Value = m_strOverDimS

        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 100).Value = m_strTexture
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 101).Value = m_iTransparency
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 102).Value = m_dUnitPrice
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 103).Value = m_strCodeExpression
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 104).Value = m_strDescrExpression
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 105).Value = m_dDiscard
        objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 106).Value = m_iSensoVena
    End Sub

    ''' <summary>
    ''' Reloads the fields from the part's variable slots. With no variable component, every field
    ''' keeps its value. Slots 0, 1 and 84 are not read.
    ''' </summary>
    Private Sub GetPanelData()
        Dim objVariable As Object
        If m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Count > 0 Then
            objVariable = m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Item(1)
            m_strCatMaterial = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 15).Value
            m_strMateriale = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 17).Value
            m_strMaterialType = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 18).Value
            m_strCategory = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 19).Value
            Dim strDepartments As String = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 20).Value
            ' SetPanelData writes each department followed by ";", so {"A","B"} is stored as
            ' "A;B;" and comes back as {"A","B"}. An empty slot comes back as {}.
            m_strDepartments = strDepartments.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
            m_iUnitOfMeasure = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 91).Value
            ' Any nonzero number, such as the -1 that SetPanelData stores, reads back as True.
            m_bApplyTexture = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 92).Value
            m_iIDOverDimH = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 85).Value
            m_strOverDimH = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 85).Value
            m_iIDOverDimL = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 86).Value
            m_strOverDimL = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 86).Value
            m_iIDOverDimS = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 87).Value
            m_strOverDimS = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 87).Value

            m_strTexture = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 100).Value
            m_iTransparency = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 101).Value
            m_dUnitPrice = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 102).Value
            m_strCodeExpression = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 103).Value
            m_strDescrExpression = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 104).Value
            m_dDiscard = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 105).Value
            m_iSensoVena = objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 106).Value
        End If
    End Sub

    ''' <summary>
    ''' Measures H as the length of the sweep profile's drawn path. Scanning path components from
    ''' last to first, it takes the first one that is not construction, infinite construction or
    ''' reference geometry, and sums its curves. Type 1 curves count as straight segments and type 2
    ''' as arcs; other types add nothing. Any error returns 0.
    ''' </summary>
    Public Function calcLengthOfPanel() As Double
        Dim objPath As Object
        Dim objSweepProfile As Object
        Dim objPathStructure As Object
        Dim objPointsCollection As Object
        Dim objSinglePoint As Object
        Dim objCurve As Object
        Dim iPt, iPtr, iCurvaType As Integer
        Dim ptCurrX, ptCurrY, ptPrevX, ptPrevY, lensOfPath, ptRapp, ptRappAng, ptLastRapp As Double

        Try
            objPath = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triPathSweep).Item(1)
            objSweepProfile = objPath.Profile
            For iPt = objSweepProfile.Components(IronCADCOMInterop.EyeShapeComponentTypes.triPath).Count() To 1 Step -1
                If ((objSweepProfile.Components(IronCADCOMInterop.EyeShapeComponentTypes.triPath).Item(iPt).Construction <> IronCADCOMInterop.EyeScalarBTypes.triConstructionGeometry) And (objSweepProfile.Components(IronCADCOMInterop.EyeShapeComponentTypes.triPath).Item(iPt).Construction <> IronCADCOMInterop.EyeScalarBTypes.triInfiniteConstruction) And (objSweepProfile.Components(IronCADCOMInterop.EyeShapeComponentTypes.triPath).Item(iPt).Construction <> IronCADCOMInterop.EyeScalarBTypes.triReferencePath)) Then
                    objPathStructure = objSweepProfile.Components(IronCADCOMInterop.EyeShapeComponentTypes.triPath).Item(iPt)
                    For iPtr = 1 To objPathStructure.Curves.Count
                        objCurve = objPathStructure.Curves.Item(iPtr)

                        iCurvaType = objCurve.Type
                        ' Curve iPtr runs from point iPtr-1 to point iPtr.
                        ptPrevX = objPathStructure.Variable(IronCADCOMInterop.EyePathComponentVariables.triPathX, iPtr - 1).Value
                        ptPrevY = objPathStructure.Variable(IronCADCOMInterop.EyePathComponentVariables.triPathY, iPtr - 1).Value
                        ptCurrX = objPathStructure.Variable(IronCADCOMInterop.EyePathComponentVariables.triPathX, iPtr).Value
                        ptCurrY = objPathStructure.Variable(IronCADCOMInterop.EyePathComponentVariables.triPathY, iPtr).Value
                        ptRapp = objPathStructure.Variable(3, iPtr).Value
                        ptLastRapp = objPathStructure.Variable(3, iPtr - 1).Value

                        ' The absolute value in slot 9 of the end point is passed to calcLenOfArc,
                        ' which uses it as the ratio of the arc's height to its chord.
                        ptRappAng = Math.Abs(objPathStructure.Variable(9, iPtr).Value)

                        Select Case iCurvaType
                            Case 1
                                lensOfPath += calcLenOfSegment(ptPrevX, ptPrevY, ptCurrX, ptCurrY)
                            Case 2
                                lensOfPath += calcLenOfArc(ptPrevX, ptPrevY, ptCurrX, ptCurrY, ptRappAng)
                        End Select

                    Next iPtr
                    ' Only the first qualifying path is measured.
                    Exit For
                End If
            Next iPt

            calcLengthOfPanel = lensOfPath

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Straight-line distance; (0,0) to (3,4) gives 5.
    ''' </summary>
    Private Function calcLenOfSegment(ByVal dx1 As Double, ByVal dy1 As Double, ByVal dx2 As Double, ByVal dy2 As Double) As Double
        Dim dTmpX As Double
        Dim dTmpY As Double

        dTmpX = dx1 - dx2
        dTmpY = dy1 - dy2
        calcLenOfSegment = Math.Sqrt((dTmpX ^ 2) + (dTmpY ^ 2))
    End Function

    ''' <summary>
    ''' Arc length from chord c and height ratio R. The radius is c(R² + 0.25)/(2R), and the angle
    ''' is twice asin(c/2/radius). Chord 100 with R 0.25 gives radius 62.5, angle about 106.26
    ''' degrees and length about 115.9. With R 0.5, the radius is 50, the angle 180 and the length
    ''' about 157.08.
    ''' </summary>
    Private Function calcLenOfArc(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal Rapporto As Double) As Double
        Dim lens, raggio, lensArc, x, angolo As Double
        lens = Sqrt(((x2 - x1) * (x2 - x1)) + ((y2 - y1) * (y2 - y1)))
        x = (Rapporto * Rapporto) + 0.25
        raggio = Sqrt(x)
        raggio = Abs(lens * (raggio * raggio) / (Rapporto * 2))
        Dim factorx = lens / 2 / raggio
        ' Atan(f/Sqrt(1-f²)) equals asin(f); as f approaches 1, the half angle approaches 90
        ' degrees.
        angolo = Atan(factorx / Sqrt(-factorx * factorx + 1))
        angolo *= 2
        angolo = angolo * 180 / 3.141592653589793
        ' A height ratio above 0.5 means more than a half circle, so the larger angle is used.
        If Rapporto > 0.5 Then
            angolo = 360 - angolo
        End If
        lensArc = raggio * 3.141592653589793 * angolo / 180
        Return lensArc

    End Function

    ''' <summary>
    ''' Angle of the vector (x, Y) in radians, as Single. (1,0) gives 0, (0,1) gives pi/2, (-1,0)
    ''' gives pi and (0,-1) gives -pi/2. A zero Y is nudged to a tiny positive value to avoid
    ''' dividing by zero.
    ''' </summary>
    Private Function Atn2(ByVal x As Double, ByVal Y As Double) As Single
        If Y = 0 Then
            Y = 0.0000000000001
        End If
        Atn2 = CSng((Math.Atan(Math.Abs(x) / Math.Abs(Y)) * Sign(x) - 1.5707963267949) * Sign(-Y))
    End Function

    ''' <summary>
    ''' Direction from point 0 to point 1 in degrees, from 0 up to under 360. A negative result is
    ''' wrapped, so (0,0) to (0,-1) gives 270, and exactly 360 becomes 0.
    ''' </summary>
    Private Function GetAngleBetweenTwoPoints(ByVal dx0 As Double, ByVal dy0 As Double, ByVal dx1 As Double, ByVal dy1 As Double) As Double
        GetAngleBetweenTwoPoints = Atn2(dx1 - dx0, dy1 - dy0)
        GetAngleBetweenTwoPoints *= 180 / PI
        If GetAngleBetweenTwoPoints < 0 Then
            GetAngleBetweenTwoPoints = 360 - Abs(GetAngleBetweenTwoPoints)
        End If
        If GetAngleBetweenTwoPoints = 360 Then
            GetAngleBetweenTwoPoints = 0
        End If
    End Function

    ''' <summary>
    ''' The "GARDENIAPanelloCurved" set holds the same fields as the variable slots, under the
    ''' names GetPanelAttributes reads. Errors are ignored.
    ''' </summary>
    Private Sub SetPanelAttributes()
        Dim objAttributeSet As interop.ICApiIronCAD.IZAttributeSet = Nothing
        Dim objAttributeMgr As interop.ICApiIronCAD.IZAttributeMgr

        Try
            If Not m_cIZPanelElm Is Nothing Then
                objAttributeMgr = m_cIZPanelElm.AttributeMgr
                Try
                    ' A lookup error counts as no set, and the set is then created.
                    objAttributeSet = objAttributeMgr.GetAttributeSet("GARDENIAPanelloCurved")
                Catch ex As Exception

                End Try
                If objAttributeSet Is Nothing Then
                    objAttributeSet = objAttributeMgr.CreateAttributeSet("GARDENIAPanelloCurved")
                End If

                If Not objAttributeSet Is Nothing Then

                    SetAttrib(objAttributeSet, "MaterialCategory", m_strCatMaterial)
                    SetAttrib(objAttributeSet, "Material", m_strMateriale)
                    SetAttrib(objAttributeSet, "MaterialType", m_strMaterialType)
                    SetAttrib(objAttributeSet, "Category", m_strCategory)
                    SetAttrib(objAttributeSet, "UnitOfMeasure", m_iUnitOfMeasure)
                    SetAttrib(objAttributeSet, "ApplyTexture", m_bApplyTexture)
                    SetAttrib(objAttributeSet, "OverDimOptionH", m_iIDOverDimH)
                    SetAttrib(objAttributeSet, "OverDimOptionL", m_iIDOverDimL)
                    SetAttrib(objAttributeSet, "OverDimOptionS", m_iIDOverDimS)
                    SetAttrib(objAttributeSet, "OverDimValueH", m_strOverDimH)
                    SetAttrib(objAttributeSet, "OverDimValueL", m_strOverDimL)
                    SetAttrib(objAttributeSet, "OverDimValueS", m_strOverDimS)
                    SetAttrib(objAttributeSet, "Texture", m_strTexture)
                    SetAttrib(objAttributeSet, "Transparency", m_iTransparency)
                    SetAttrib(objAttributeSet, "UnitPrice", m_dUnitPrice)
                    SetAttrib(objAttributeSet, "CodeExpression", m_strCodeExpression)
                    SetAttrib(objAttributeSet, "DescrExpression", m_strDescrExpression)
                    SetAttrib(objAttributeSet, "Discard", m_dDiscard)
                    SetAttrib(objAttributeSet, "GrainDirection", m_iSensoVena)
                    Dim strDepartments As String = ""
                    If Not m_strDepartments Is Nothing Then
                        For Each strDepart In m_strDepartments
                            strDepartments += strDepart + ";"
                        Next
                    End If
                    SetAttrib(objAttributeSet, "Departments", strDepartments)


                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Replaces a named attribute by deleting and re-adding it, or adds it when missing. A lookup
    ''' error counts as missing, and any other error is ignored.
    ''' </summary>
    Private Sub SetAttrib(ByVal cIZAttrSet As interop.ICApiIronCAD.IZAttributeSet, ByVal strName As String, ByVal value As Object)
        Dim objAttribute As interop.ICApiIronCAD.IZAttribute = Nothing
        Try
            Try
                objAttribute = cIZAttrSet.Item(strName)
            Catch ex As Exception
            End Try

            If objAttribute Is Nothing Then
                cIZAttrSet.Add(strName, value, False)
            Else
                cIZAttrSet.Delete(strName)
                cIZAttrSet.Add(strName, value, False)
            End If

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the attribute set exists and the first child's L, H and S parameters
    ''' can be read. GetAttrib gives "" for a missing attribute, and assigning that to a numeric or
    ''' Boolean field throws, so a set missing any such entry also returns False.
    ''' </summary>
    Private Function GetPanelAttributes(ByVal cIZelem As interop.ICApiIronCAD.IZElement) As Boolean

        Dim bResult As Boolean = False

        Try
            If Not cIZelem Is Nothing Then

                Dim objAttributeSet As interop.ICApiIronCAD.IZAttributeSet
                Dim objAttributeMgr As interop.ICApiIronCAD.IZAttributeMgr
                objAttributeMgr = cIZelem.AttributeMgr

                ' Without a set, the method still reads the parameters below but returns False.
                objAttributeSet = objAttributeMgr.GetAttributeSet("GARDENIAPanelloCurved")

                If Not objAttributeSet Is Nothing Then
                    m_strCatMaterial = GetAttrib(objAttributeSet, "MaterialCategory")
                    m_strMateriale = GetAttrib(objAttributeSet, "Material")
                    m_strMaterialType = GetAttrib(objAttributeSet, "MaterialType")
                    m_strCategory = GetAttrib(objAttributeSet, "Category")
                    m_iUnitOfMeasure = GetAttrib(objAttributeSet, "UnitOfMeasure")
                    m_bApplyTexture = GetAttrib(objAttributeSet, "ApplyTexture")
                    m_iIDOverDimH = GetAttrib(objAttributeSet, "OverDimOptionH")
                    m_iIDOverDimL = GetAttrib(objAttributeSet, "OverDimOptionL")
                    m_iIDOverDimS = GetAttrib(objAttributeSet, "OverDimOptionS")
                    m_strOverDimH = GetAttrib(objAttributeSet, "OverDimValueH")
                    m_strOverDimL = GetAttrib(objAttributeSet, "OverDimValueL")
                    m_strOverDimS = GetAttrib(objAttributeSet, "OverDimValueS")
                    m_strTexture = GetAttrib(objAttributeSet, "Texture")
                    m_iTransparency = GetAttrib(objAttributeSet, "Transparency")
                    m_dUnitPrice = GetAttrib(objAttributeSet, "UnitPrice")
                    m_strCodeExpression = GetAttrib(objAttributeSet, "CodeExpression")
                    m_strDescrExpression = GetAttrib(objAttributeSet, "DescrExpression")
                    m_dDiscard = GetAttrib(objAttributeSet, "Discard")
                    m_iSensoVena = GetAttrib(objAttributeSet, "GrainDirection")
                    Dim strDepartments As String = GetAttrib(objAttributeSet, "Departments")
                    ' Same ";" split as GetPanelData.
                    m_strDepartments = strDepartments.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
                    bResult = True
                End If
            End If
        Catch ex As Exception
            bResult = False
            Exit Function
        End Try

        Dim objFirstChild As interop.ICApiIronCAD.IZElement
        Dim objSelem As interop.ICApiIronCAD.IZSceneElement
        Dim objSceneParameterMgr As interop.ICApiIronCAD.ZParameterMgr
        Dim objParameter As interop.ICApiIronCAD.IZParameter
        Try
            ' L, H and S are read as named parameters of the element's first child, not measured
            ' from the sweep path.
            objFirstChild = cIZelem.GetFirstChild
            objSelem = objFirstChild
            objSceneParameterMgr = objSelem.ParameterMgr

            objParameter = objSceneParameterMgr.GetParameterByName("L")
            m_dblL = objParameter.Value

            objParameter = objSceneParameterMgr.GetParameterByName("H")
            m_dblH = objParameter.Value

            objParameter = objSceneParameterMgr.GetParameterByName("S")
            m_dblS = objParameter.Value
        Catch ex As Exception
            bResult = False
            Exit Function
        End Try
        Return bResult
    End Function

    ''' <summary>
    ''' Returns the attribute's value, or "" when Item gives Nothing.
    ''' </summary>
    Private Function GetAttrib(ByVal cIZAttrSet As interop.ICApiIronCAD.IZAttributeSet, ByVal strName As String) As Object
        GetAttrib = ""

        Dim objAttribute As interop.ICApiIronCAD.IZAttribute
        objAttribute = cIZAttrSet.Item(strName)
        If Not objAttribute Is Nothing Then
            GetAttrib = objAttribute.AttributeValue
        End If
    End Function

    ''' <summary>
    ''' Attaches the extension object by its ProgId once and keeps an existing one. A lookup error
    ''' counts as absent, and any other error returns False.
    ''' </summary>
    Private Function AddEDOToElm() As Boolean
        Try
            Dim cIZExtensibility As interop.ICApiIronCAD.IZExtensibility
            Dim objExtension As Object = Nothing

            cIZExtensibility = m_cIZPanelElm
            Try
                objExtension = cIZExtensibility.GetExtensionObject("IxnoVio.PannelloEDO", True)
            Catch ex As Exception
            End Try
            If objExtension Is Nothing Then
                cIZExtensibility.AddExtensionObject("IxnoVio.PannelloEDO", True)
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Works out the drop position and axis-angle rotation for a face or edge hit. It maps the
    ''' origin and a reference axis onto the hit point and surface normal, and combines that with
    ''' the hit part's size box transform. It converts to global coordinates when the parent is the
    ''' page root.
    ''' </summary>
    Private Sub setPositionOnShape(ByVal Hook As Object,
                       ByRef cVecPos As ICAOCommon.ICVector4d,
                       ByRef cVecRot As ICAOCommon.ICVector4d,
                       ByRef dAngle As Double)
        Dim objHitElement As Object
        Dim cVecHitPos As ICAOCommon.ICVector4d
        Dim cVecHitRot As ICAOCommon.ICVector4d
        Dim ptX, ptY, ptZ, vecX, vecY, vecZ As Double
        Dim matTransformFace As ICAOCommon.ICMatrix4d
        Dim matFaceToElement As ICAOCommon.ICMatrix4d
        Dim objShape As Object
        Dim matFromSizeBox As ICAOCommon.ICMatrix4d
        Dim dPosX, dPosY, dPosZ, dRotX, dRotY, dRotZ, dAng As Double
        Dim objSBVertices As ICAOCommon.ICVector4d
        'Get the current hit object
        objHitElement = Hook.HitElement
        ptX = Hook.HitElement.PickPointX
        ptY = Hook.HitElement.PickPointY
        ptZ = Hook.HitElement.PickPointZ

        cVecHitPos = New ICAOCommon.ICVector4d
        cVecHitPos.SetPosition(ptX, ptY, ptZ)

        cVecHitRot = New ICAOCommon.ICVector4d

        ' The normal is taken at the last entry of the hook's shape path.
        vecX = Hook.HitNormalX(Hook.ShapePath.Count)
        vecY = Hook.HitNormalY(Hook.ShapePath.Count)
        vecZ = Hook.HitNormalZ(Hook.ShapePath.Count)

        Dim vecZn As ICAOCommon.ICVector4d
        vecZn = New ICAOCommon.ICVector4d
        vecZn.SetPosition(vecX, vecY, vecZ)
        vecZn.Normalize()
        ' When the normal lies exactly along X, the reference axis is switched to Z, so in that
        ' case it never equals the normal.
        If (vecZn.X = 1 And vecZn.Y = 0 And vecZn.Z = 0) Or (vecZn.X = -1 And vecZn.Y = 0 And vecZn.Z = 0) Then
            cVecHitRot.SetPosition(0, 0, 1)
        Else
            cVecHitRot.SetPosition(1, 0, 0)
        End If

        objSBVertices = New ICAOCommon.ICVector4d
        objSBVertices.SetPosition(0, 0, 0)
        matTransformFace = New ICAOCommon.ICMatrix4d

        matTransformFace.SetRotationFromPtAndVecToPtAndVec(objSBVertices, cVecHitRot, cVecHitPos, vecZn)

        objShape = New ICAOCommon.ICShape
        objShape.Shape = Hook.HitElement.Part(False)

        matFromSizeBox = objShape.SizeboxToParentTransform
        matTransformFace.MultiplySelfByMatrix(matFromSizeBox)
        matTransformFace.GetTranslation(dPosX, dPosY, dPosZ)
        matTransformFace.GetAxisAndAngle(dRotX, dRotY, dRotZ, dAng)

        ' When the combined matrix equals the size box transform alone, the position is recomputed
        ' by transforming the hit point directly.
        If (matFromSizeBox.IsMatrixEqual(matTransformFace)) Then
            Dim resultPt As ICAOCommon.ICVector4d
            resultPt = matFromSizeBox.MultiplyByPoint(cVecHitPos)
            resultPt.GetPosition(dPosX, dPosY, dPosZ)
        End If

        ' Only a panel placed at the page root gets global coordinates; inside a selected group
        ' the local values are kept.
        If (m_objShapeParent Is m_objShapeParent.Page.shape) Then
            TransformLocalPosToGlobal(objHitElement.part(False), dPosX, dPosY, dPosZ, dRotX, dRotY, dRotZ, dAng)
        End If

        cVecPos.SetPosition(dPosX, dPosY, dPosZ)
        cVecRot.SetPosition(dRotX, dRotY, dRotZ)
        dAngle = dAng
    End Sub

    ''' <summary>
    ''' Builds a matrix from the axis-angle rotation and the translation, then multiplies in
    ''' sizebox-to-parent transforms up the parent chain. It writes the resulting global position
    ''' and rotation back through the ByRef arguments and also returns the matrix.
    ''' </summary>
    Friend Shared Function TransformLocalPosToGlobal(ByVal objShape As Object, ByRef dx As Double, ByRef dy As Double, ByRef dz As Double, ByRef drx As Double, ByRef dry As Double, ByRef drz As Double, ByRef drangle As Double) As ICAOCommon.ICMatrix4d
        Dim sceneUtils As New ICAOCommon.SceneUtils
        Dim axis As ICAOCommon.ICVector4d
        Dim matTotal, matParent As ICAOCommon.ICMatrix4d
        Dim shape As ICAOCommon.ICShape

        axis = New ICAOCommon.ICVector4d
        matTotal = New ICAOCommon.ICMatrix4d

        axis.X = drx
        axis.Y = dry
        axis.Z = drz
        matTotal.SetRotationAboutArbitraryAxis(axis, drangle, True)
        matTotal.SetTranslation(dx, dy, dz, False)

        shape = New ICAOCommon.ICShape
        shape.Shape = objShape

        Dim pParent As Object = objShape
        ' Each pass with a nonzero SystemID first moves to the parent and applies that parent's
        ' transform. A shape with SystemID 0 has its own transform applied and ends the loop. So
        ' when objShape itself has a nonzero SystemID, its own transform is not applied.
        Do
            If pParent.SystemID <> 0 Then
                pParent = sceneUtils.GetShapeParent(pParent)
                shape.Shape = pParent
            End If
            matParent = shape.SizeboxToParentTransform
            matTotal.MultiplySelfByMatrix(matParent)
        Loop While (pParent.SystemID <> 0)

        matTotal.GetTranslation(dx, dy, dz)
        matTotal.GetAxisAndAngle(drx, dry, drz, drangle)

        Return matTotal
    End Function

    ''' <summary>
    ''' Shows only the width handles (hide value 0), the state that Update and DblClick test to read
    ''' L from the size box. Length and height handles are hidden and all three sizes are unlocked.
    ''' Each fixed point is set to the opposite handle, so a drag moves one side.
    ''' </summary>
    Private Sub EnableSizeboxHandles(ByVal objShape As Object)
        Dim objSizebox As Object = objShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triSizeBox).Item(1)
        objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triDisplayType).Value = IronCADCOMInterop.EyeSizeboxDisplayTypes.triHandles
        objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideLengthHandles).Value = 1
        objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideWidthHandles).Value = 0
        objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideHeightHandles).Value = 1
        objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triLength).Lock = False
        objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triWidth).Lock = False
        objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHeight).Lock = False

        ' Width and height are read before their expressions are cleared and written back
        ' afterwards, so dropping the formulas does not change the size.
        Dim wd As Double = objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triWidth).value
        Dim ht As Double = objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHeight).value
        objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triWidth).Expression = ""
        objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHeight).Expression = ""
        objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triWidth).value = wd
        objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHeight).value = ht

        objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triLengthFixedPt).Lock = False
        objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triWidthFixedPt).Lock = False
        objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHeightFixedPt).Lock = False
        objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triLengthFixedPt).Value = IronCADCOMInterop.EyeSizeboxFixedPoints.triFixOppositeHandle
        objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triWidthFixedPt).Value = IronCADCOMInterop.EyeSizeboxFixedPoints.triFixOppositeHandle
        objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHeightFixedPt).Value = IronCADCOMInterop.EyeSizeboxFixedPoints.triFixOppositeHandle
    End Sub

    ''' <summary>
    ''' Pushes the current fields to the bound element: variable slots, BOM fields, attribute set,
    ''' material, density and texture. Unlike setBOMInformations, it leaves the custom properties
    ''' and the extension object alone. It does nothing when no element is bound.
    ''' </summary>
    Public Sub UpdatePanelInformations()
        If m_cIZPanelElm Is Nothing Then
            Exit Sub
        End If

        SetPanelData()

        Try
            Dim cZPart As interop.ICApiIronCAD.IZPart
            cZPart = m_cIZPanelElm
            cZPart.BOMDescription = m_strDescr
            cZPart.BOMPartNumber = m_strCodice
        Catch ex As Exception

        End Try
        SetPanelAttributes()

        Try
            Dim cZPartProp As interop.ICApiIronCAD.IZPartProperty
            cZPartProp = m_cIZPanelElm
            If (Val(m_cIZPanelElm.Application.ApiVersion) >= 10) Then
                cZPartProp.SetMaterialName(m_strMateriale, False)
            End If

            If m_dblDensity > 0 Then
                cZPartProp.MassDensity = m_dblDensity
            End If
        Catch ex As Exception

        End Try
        ' The texture is applied or cleared as in the ApplyTexture setter, without forcing the
        ' history update.
        If m_bApplyTexture Then
            SetSurfaceFinishOnPart(m_cIZPanelElm, m_strTexture, m_iTransparency, m_iSensoVena)
        Else
            SetSurfaceFinishOnPart(m_cIZPanelElm, "", 100, 0)
        End If
    End Sub

End Class
