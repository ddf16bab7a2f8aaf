' Wraps a CAD panel part as a COM-visible object that holds its size, BOM data, texture settings
' and the covers and borders attached to it. The constructors bind the object to a scene shape and
' its IZElement, read dimensions and BOM data, and leave PartPanel as Nothing when loading fails.
' DblClick first checks the license, then re-reads the geometry. EditPanel re-reads the geometry
' without that check. Both then open dlgGeneric modally, with this object as the panel it edits.
' Several setters cause side effects: MaterialType looks up a texture, ApplyTexture repaints the
' part, and the two expression setters recompute the code and the description.
Imports OkeTools.OKECustomFunctions
Imports System.Runtime.InteropServices
Imports IronCADCOMInterop
Imports OkeTools.OKEEnumerations
Imports interop.ICApiIronCAD
Imports ICAOCommon

<Guid("77311BFB-70FD-4de1-B007-D6FE770F5D6F"), ClassInterface(ClassInterfaceType.None), ProgId("IxnoVio.Generic")>
Partial Public Class Generic

#Region "Attributes"

    ''' <summary>
    ''' Panel sizes in bounding-box units times 1000. DblClick and EditPanel sort them so that L is
    ''' the largest, S the smallest and H the middle one.
    ''' </summary>
    Private m_dblH As Double
    Private m_dblL As Double
    Private m_dblS As Double
    Private m_dblDensity As Double
    Private m_strCodice As String
    Private m_strDescr As String

    Private m_strCatMaterial As String
    Private m_strMateriale As String
    Private m_strMaterialType As String
    Private m_strCategory As String
    Private m_strDepartments() As String

    Private m_bApplyTexture As Boolean
    Private m_strTexture As String
    Private m_iTransparency As Integer
    Private m_iUnitOfMeasure As Integer
    Private m_dUnitPrice As Double
    Private m_strCodeExpression As String
    Private m_strDescrExpression As String
    Private m_dDiscard As Double
    Private m_iSensoVena As Integer

    ''' <summary>
    ''' Custom data rows. After each dialog session they are replaced by a one-element array.
    ''' </summary>
    Private m_tDCustoms() As tCustomData

    ''' <summary>
    ''' Over-dimension option IDs per axis. They are stored as given; the matching OverdimValue
    ''' strings hold the values separately.
    ''' </summary>
    Private m_iIDOverDimH As Integer
    Private m_iIDOverDimL As Integer
    Private m_iIDOverDimS As Integer

    Private m_strOverDimH As String
    Private m_strOverDimL As String
    Private m_strOverDimS As String

    ''' <summary>
    ''' Cover and border reference indices, stored as set. No code here uses them.
    ''' </summary>
    Private m_iCoverRef As Integer
    Private m_iBorderRef As Integer
    '-------------------------------------------------------------

    Private m_objPartPanel As Object 'Child Of App = Panel, child of Shape= SCPart
    ''' <summary>
    ''' The IZElement for m_objPartPanel. It is the target of texture changes and the source of the
    ''' body used for the bounding box.
    ''' </summary>
    Private m_cIZPanelElm As IZElement 'GetIZElement
    Private m_cIZBody As IZBody
    Private m_objPage As Object

    Private m_objTmpAssembly As Object

    ''' <summary>
    ''' Always allocated with three slots, indices 0 to 2. Slots stay Nothing until something fills
    ''' them.
    ''' </summary>
    Private m_cCovers() As Cover
    Private m_cBorders() As Border

    ''' <summary>
    ''' Same value as the Guid attribute on the class.
    ''' </summary>
    Private Const CLASS_ID As String = "{77311BFB-70FD-4de1-B007-D6FE770F5D6F}"

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Creates an unbound instance. The cover slots are allocated so that the Cover indexer and
    ''' CoversCount work before any shape is attached.
    ''' </summary>
    Public Sub New()
        m_cCovers = New Cover(2) {}
    End Sub

    ''' <summary>
    ''' Binds to a scene shape and derives its IZElement. If GetBOMInformation returns False,
    ''' PartPanel is cleared so callers can tell that loading failed. Exceptions are not caught
    ''' here.
    ''' </summary>
    Public Sub New(ByVal objShapePart As Object)
        m_cCovers = New Cover(2) {}

        m_objPartPanel = objShapePart
        m_cIZPanelElm = Utils.XformShapeToIZElement(m_objPartPanel)

        GetDimensionalValues()
        If (Not GetBOMInformation()) Then m_objPartPanel = Nothing
    End Sub

    ''' <summary>
    ''' Binds from an IZElement. The shape is derived through Utils. Any exception, or a failed BOM
    ''' read, leaves PartPanel as Nothing.
    ''' </summary>
    Public Sub New(ByVal cIZelm As IZElement)
        m_cCovers = New Cover(2) {}

        Try
            m_objPartPanel = Utils.XformShapeToIZElement(cIZelm)
            m_cIZPanelElm = cIZelm


            GetDimensionalValues()
            If (Not GetBOMInformation()) Then m_objPartPanel = Nothing
        Catch ex As Exception
            m_objPartPanel = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' The only constructor that also captures the active page and reads cover and border info. It
    ''' reads the page before loading, so a shape without an application fails early and PartPanel
    ''' ends up Nothing.
    ''' </summary>
    Public Sub New(ByVal objShapePart As Object, ByVal cIZelm As IZElement)
        m_cCovers = New Cover(2) {}
        Try
            m_objPartPanel = objShapePart
            m_cIZPanelElm = cIZelm
            m_objPage = CType(m_objPartPanel, Object).application.activepage

            GetDimensionalValues()
            GetPanelCoverBorderInfo(False)
            If (Not GetBOMInformation()) Then m_objPartPanel = Nothing

        Catch ex As Exception
            m_objPartPanel = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same as the (shape, element) constructor but takes the arguments in the other order. It does
    ''' not read the page or cover and border info.
    ''' </summary>
    Public Sub New(ByVal cIZelm As IZElement, ByVal objShapePart As Object)
        m_cCovers = New Cover(2) {}
        Try
            m_objPartPanel = objShapePart
            m_cIZPanelElm = cIZelm


            GetDimensionalValues()
            If (Not GetBOMInformation()) Then m_objPartPanel = Nothing

        Catch ex As Exception
            m_objPartPanel = Nothing
        End Try

    End Sub

#End Region

#Region "Properties"
    Public Property ICPage() As Object
        Get
            Return m_objPage
        End Get
        Set(ByVal Value As Object)
            m_objPage = Value
        End Set
    End Property
    Public ReadOnly Property PartPanel() As Object
        Get
            Return m_objPartPanel
        End Get
    End Property
    Public ReadOnly Property PanelIZElement() As IZElement
        Get
            Return m_cIZPanelElm
        End Get
    End Property
    Public Property MaterialCategory() As String
        Get
            Return m_strCatMaterial
        End Get
        Set(ByVal Value As String)
            m_strCatMaterial = Value
        End Set
    End Property

    Public Property Materiale() As String
        Get
            Return m_strMateriale
        End Get
        Set(ByVal Value As String)
            m_strMateriale = Value
        End Set
    End Property

    Public Property Category() As String
        Get
            Return m_strCategory
        End Get
        Set(ByVal Value As String)
            m_strCategory = Value
        End Set
    End Property

    Public Property Departments() As String()
        Get
            Return m_strDepartments
        End Get
        Set(ByVal Value As String())
            m_strDepartments = Value
        End Set
    End Property

    Public Property MaterialType() As String
        Get
            Return m_strMaterialType
        End Get
        Set(ByVal Value As String)
            m_strMaterialType = Value
            ' Looks up the texture from the category and material already stored. Set
            ' MaterialCategory and Materiale before MaterialType, or the lookup uses stale values.
            DataUtils.GetPanelTextureByMaterialType(m_strCatMaterial, m_strMateriale, Me)
        End Set
    End Property

    Public ReadOnly Property H() As Double
        Get
            Return m_dblH
        End Get

    End Property

    Public ReadOnly Property L() As Double
        Get
            Return m_dblL
        End Get

    End Property

    Public ReadOnly Property S() As Double
        Get
            Return m_dblS
        End Get
    End Property

    Public Property Density() As Double
        Get
            Return m_dblDensity
        End Get
        Set(ByVal Value As Double)
            m_dblDensity = Value
        End Set
    End Property


    ''' <summary>
    ''' Setting this repaints the part at once. Set Texture, Transparency and GrainDirection before
    ''' it, because they are read at the moment of setting.
    ''' </summary>
    Public Property ApplyTexture() As Boolean
        Get
            Return m_bApplyTexture
        End Get
        Set(ByVal Value As Boolean)
            Dim i As Integer

            m_bApplyTexture = Value
            If (m_bApplyTexture) Then
                ' Applies the stored texture, transparency and grain direction to the panel
                ' element. Then the borders and covers 0 and 1 are told to show their textures.
                ' Errors from them are swallowed, so one failing child does not stop the rest.
                Utils.SetSurfaceFinishOnPart(m_cIZPanelElm, m_strTexture, m_iTransparency, m_iSensoVena)
                Try
                    If Not (m_cBorders Is Nothing) Then
                        For i = 0 To m_cBorders.Length - 2
                            m_cBorders(i).UpdateDisplayTexture(m_bApplyTexture)
                        Next
                    End If

                    If Not (m_cCovers Is Nothing) Then
                        If Not (m_cCovers(0) Is Nothing) Then
                            m_cCovers(0).UpdateDisplayTexture(m_bApplyTexture)
                        End If
                        If Not (m_cCovers(1) Is Nothing) Then
                            m_cCovers(1).UpdateDisplayTexture(m_bApplyTexture)
                        End If
                    End If

                Catch ex As Exception

                End Try
            Else
                ' Turning the texture off passes an empty texture, 100 and 0 as transparency and
                ' grain, which resets the panel's finish.
                Utils.SetSurfaceFinishOnPart(m_cIZPanelElm, "", 100, 0)
            End If

            Try
                ' Updates the first shape of the first history component so that the display shows
                ' the finish change. A failure is ignored.
                m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triHistory).Item(1).Shapes.Item(1).update()
            Catch ex As Exception

            End Try

        End Set
    End Property


    Public Property Texture() As String
        Get
            Return m_strTexture
        End Get
        Set(ByVal Value As String)
            m_strTexture = Value
        End Set
    End Property


    Public Property Transparency() As Integer
        Get
            Return m_iTransparency
        End Get
        Set(ByVal Value As Integer)
            m_iTransparency = Value
        End Set
    End Property

    Public Property UnitOfMeasure() As Integer
        Get
            Return m_iUnitOfMeasure
        End Get
        Set(ByVal Value As Integer)
            m_iUnitOfMeasure = Value
        End Set
    End Property

    Public Property UnitPrice() As Double
        Get
            Return m_dUnitPrice
        End Get
        Set(ByVal Value As Double)
            m_dUnitPrice = Value
        End Set
    End Property

    Public Property CodeExpression() As String
        Get
            Return m_strCodeExpression
        End Get
        Set(ByVal Value As String)
            m_strCodeExpression = Value
            ' Evaluates the expression right away, so PartNumber changes whenever CodeExpression
            ' is set. A later direct PartNumber set overwrites that result.
            m_strCodice = EvaluateCodeExpression(m_strCodeExpression)
        End Set
    End Property

    Public Property DescrExpression() As String
        Get
            Return m_strDescrExpression
        End Get
        Set(ByVal Value As String)
            m_strDescrExpression = Value
            ' Same as CodeExpression, but the result goes into Description.
            m_strDescr = EvaluateCodeExpression(m_strDescrExpression)
        End Set
    End Property

    Public Property Discard() As Double
        Get
            Return m_dDiscard
        End Get
        Set(ByVal Value As Double)
            m_dDiscard = Value
        End Set
    End Property

    Public Property OverdimOptionH() As Integer
        Get
            Return m_iIDOverDimH
        End Get
        Set(ByVal Value As Integer)
            m_iIDOverDimH = Value
        End Set
    End Property

    Public Property OverdimOptionL() As Integer
        Get
            Return m_iIDOverDimL
        End Get
        Set(ByVal Value As Integer)
            m_iIDOverDimL = Value
        End Set
    End Property

    Public Property OverdimOptionS() As Integer
        Get
            Return m_iIDOverDimS
        End Get
        Set(ByVal Value As Integer)
            m_iIDOverDimS = Value
        End Set
    End Property


    Public Property OverdimValueH() As String
        Get
            Return m_strOverDimH
        End Get
        Set(ByVal Value As String)
            m_strOverDimH = Value
        End Set
    End Property

    Public Property OverdimValueL() As String
        Get
            Return m_strOverDimL
        End Get
        Set(ByVal Value As String)
            m_strOverDimL = Value
        End Set
    End Property

    Public Property OverdimValueS() As String
        Get
            Return m_strOverDimS
        End Get
        Set(ByVal Value As String)
            m_strOverDimS = Value
        End Set
    End Property

    Public Property PartNumber() As String
        Get
            Return m_strCodice
        End Get
        Set(ByVal Value As String)
            m_strCodice = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return m_strDescr
        End Get
        Set(ByVal Value As String)
            m_strDescr = Value
        End Set
    End Property

    Public Property GrainDirection() As Integer
        Get
            Return m_iSensoVena
        End Get
        Set(ByVal Value As Integer)
            m_iSensoVena = Value
        End Set
    End Property
    Public Property CustomData() As tCustomData()
        Get
            Return m_tDCustoms
        End Get
        Set(ByVal Value As tCustomData())
            m_tDCustoms = Value
        End Set
    End Property

    ''' <summary>
    ''' Default indexer over the three cover slots. An iID outside 0 to 2 throws, and an empty slot
    ''' returns Nothing.
    ''' </summary>
    Default Public ReadOnly Property Cover(ByVal iID As Integer) As Cover
        Get
            Return m_cCovers(iID)
        End Get
    End Property

    Public ReadOnly Property Borders() As Border()
        Get
            Return m_cBorders
        End Get
    End Property

    ''' <summary>
    ''' Counts slots, not filled covers. This is 3 for any instance built by these constructors,
    ''' even when every slot is Nothing.
    ''' </summary>
    Public ReadOnly Property CoversCount() As Integer
        Get
            If Not (m_cCovers Is Nothing) Then
                Return m_cCovers.Length
            Else
                Return 0
            End If


        End Get
    End Property

    ''' <summary>
    ''' 0 until m_cBorders is assigned, then the full array length.
    ''' </summary>
    Public ReadOnly Property BordersCount() As Integer
        Get
            If Not (m_cBorders Is Nothing) Then
                Return m_cBorders.Length
            Else
                Return 0
            End If


        End Get
    End Property

    Public ReadOnly Property PanelIZBody() As IZBody
        Get
            Return m_cIZBody
        End Get
    End Property

    Public Property RefCover() As Integer
        Get
            Return (m_iCoverRef)
        End Get
        Set(ByVal Value As Integer)
            m_iCoverRef = Value
        End Set
    End Property

    Public Property RefBorder() As Integer
        Get
            Return (m_iBorderRef)
        End Get
        Set(ByVal Value As Integer)
            m_iBorderRef = Value
        End Set
    End Property
#End Region

#Region "Methods"

    ''' <summary>
    ''' New Creation
    ''' </summary>
    Public Sub DblClick(ByVal objShape As Object, ByVal x As Long, ByVal Y As Long)

        Dim idLicFeature As Integer
        Dim isValidLicense As Boolean

        ' Feature ID checked on the hardware key when the license file check fails.
        idLicFeature = 10


        ' Makes assemblies visible in the host application before any checks run.
        objShape.page.application.ShowCXAssemblies = True

        ''***************licensing di feature
        ''verifica di licenza (o chiave)
        If My.Computer.FileSystem.FileExists(Utils.GetAppFolder & "\JalsarioEng.lic") = True Then
            Dim nowLicence As Long
            Dim expireLicence As Long
            Dim oikLic As New JalsarioMain.JalsarioLic

            oikLic.SilentMode = False

            nowLicence = 0
            expireLicence = 0

            ' The expiry date is returned through the optional third argument. The check passes
            ' only when the returned value minus that expiry equals the fixed constant compared
            ' below.
            nowLicence = oikLic.verifyOKELicense(Utils.GetAppFolder & "\JalsarioEng.lic", , expireLicence)


            If (nowLicence - expireLicence <> 20001001) Then
                isValidLicense = False
            Else
                isValidLicense = True
            End If

            oikLic = Nothing

            If isValidLicense = False Then
                MessageBox.Show("LicenseFile is not valid !" & ControlChars.NewLine & "Please contact the Technical Support", "Fabrikam", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

        ' When there is no license file, isValidLicense is still at its default False, so the
        ' hardware key path runs.
        If isValidLicense = False Then

            Dim oSafeLib As OKESafeLib.SafeLib
            oSafeLib = New OKESafeLib.SafeLib(Utils.GetAppFolder & "\Bin\")

            'Verifica le FEATURE abilitate
            If oSafeLib.verifyLicensedFeature(idLicFeature) = True Then
                isValidLicense = True
            Else
                ' If no key is connected, the license file is tried once more with the same rule.
                ' This shows a "not found" message rather than "not valid".
                If oSafeLib.IsKeyNotConnected = True Then
                    Dim nowLicence As Long
                    Dim expireLicence As Long
                    Dim oikLic As New JalsarioMain.JalsarioLic

                    oikLic.SilentMode = False

                    nowLicence = 0
                    expireLicence = 0

                    nowLicence = oikLic.verifyOKELicense(Utils.GetAppFolder & "\JalsarioEng.lic", , expireLicence)


                    If (nowLicence - expireLicence <> 20001001) Then
                        isValidLicense = False
                    Else
                        isValidLicense = True
                    End If

                    oikLic = Nothing

                    If isValidLicense = False Then
                        MessageBox.Show("License not found !" & ControlChars.NewLine & "Please contact the Technical Support", "Fabrikam", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    ' The key is connected but the feature is not licensed. The key's status
                    ' report is shown and the method exits without opening the dialog.
                    Dim strInfo As String
                    strInfo = oSafeLib.GetReportStatus
                    MessageBox.Show("Error reading the HWKey !" & ControlChars.NewLine & strInfo & ControlChars.NewLine & ControlChars.NewLine & "Please contact the Technical Support", "Fabrikam", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    isValidLicense = False
                End If

            End If


        End If
        '***************licensing di feature

        If isValidLicense = True Then
            ' From here on the clicked shape becomes this object's panel, replacing any earlier
            ' binding.
            m_objPartPanel = objShape

            Dim dL As Double
            Dim dH As Double
            Dim dS As Double

            Try

                ' Suppresses features before the geometry is read, so the bounding box reflects
                ' the suppressed state.
                SetFeaturesSuppressedState(True)
                m_cIZPanelElm = Utils.XformShapeToIZElement(m_objPartPanel)

                ' Covers and borders are filled before the dialog opens, so the dialog sees them.
                populateCovers()

                populateBorders()

                Dim eyeShapePart As IZPart
                Dim eyeShapeBody As IZBody
                Dim eyeShapeBBX

                eyeShapePart = CType(m_cIZPanelElm, IZPart)
                eyeShapeBody = eyeShapePart.GetBody(True)
                ' The box is read as mins at indices 0 to 2 and maxs at indices 3 to 5. The code
                ' uses it in that layout.
                eyeShapeBBX = eyeShapeBody.GetBoundingBox()

                ' Each size is the distance along one axis times 1000: dL along Z (index 5 against
                ' 2), dH along Y (index 4 against 1), dS along X (index 3 against 0).
                dL = Utils.GetPointDistance(eyeShapeBBX(0), eyeShapeBBX(1), eyeShapeBBX(2), eyeShapeBBX(0), eyeShapeBBX(1), eyeShapeBBX(5)) * 1000
                dH = Utils.GetPointDistance(eyeShapeBBX(0), eyeShapeBBX(1), eyeShapeBBX(2), eyeShapeBBX(0), eyeShapeBBX(4), eyeShapeBBX(2)) * 1000
                dS = Utils.GetPointDistance(eyeShapeBBX(0), eyeShapeBBX(1), eyeShapeBBX(2), eyeShapeBBX(3), eyeShapeBBX(1), eyeShapeBBX(2)) * 1000
                Dim cExtMins As ICVector4d = New ICVector4d
                Dim cExtMaxs1 As ICVector4d = New ICVector4d
                Dim cExtMaxs2 As ICVector4d = New ICVector4d
                cExtMins.SetPosition(0, 0, (eyeShapeBBX(5) - eyeShapeBBX(2)) / (dL / 1000))
                cExtMaxs1.SetPosition(0, (eyeShapeBBX(4) - eyeShapeBBX(1)) / (dH / 1000), 0)
                cExtMaxs2.SetPosition((eyeShapeBBX(3) - eyeShapeBBX(0)) / (dS / 1000), 0, 0)

                Dim t As Double

                ' The axes are reordered by size. For example, dL 600, dH 18 and dS 400 give L
                ' 600, S 18, and H 400 from the middle test below.
                t = System.Math.Max(dL, dH)
                m_dblL = System.Math.Max(t, dS)

                t = System.Math.Min(dL, dH)
                m_dblS = System.Math.Min(t, dS)

                ' H takes only a value strictly between S and L. When two sizes tie, for example
                ' 500, 500 and 18, no value qualifies. H then keeps its earlier value, or becomes
                ' L if it was 0.
                If dL > m_dblS And dL < m_dblL Then
                    m_dblH = dL
                End If

                If dH > m_dblS And dH < m_dblL Then
                    m_dblH = dH
                End If

                If dS > m_dblS And dS < m_dblL Then
                    m_dblH = dS
                End If

                ' Fallback for the tie case when H was never set, so H is not left at zero.
                If m_dblH = 0 Then
                    m_dblH = m_dblL
                End If
                ' BOM data is reloaded from the part. Its result is ignored here, unlike in the
                ' constructors.
                GetBOMInformation()
            Catch ex As Exception

                ' Any failure while reading the geometry aborts quietly, and no dialog opens.
                Exit Sub

            End Try


            Dim dlgPanel As New dlgGeneric
            Dim objApp As Object
            Dim nHwnd As Integer
            Dim objWin32 As Win32HWNDWrapper

            ' Uses the host application's window handle as the dialog owner, so the dialog stays
            ' modal over the CAD window.
            objApp = CType(m_objPartPanel, Object).page.application

            nHwnd = objApp.hwnd

            objWin32 = New Win32HWNDWrapper(nHwnd)

            ' The dialog gets this object through OKEPanel, with OnEdit True, and reads or changes
            ' its properties while it is open.
            dlgPanel.ICBaseApp = m_cIZPanelElm.Application
            dlgPanel.OnEdit = True
            dlgPanel.OKEPanel = Me
            dlgPanel.ShowDialog(objWin32)
            ' After the dialog closes, the custom data is replaced by a single default entry,
            ' whatever the dialog set.
            Dim dCustoms(0) As tCustomData
            m_tDCustoms = dCustoms

        Else

            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Edit
    ''' </summary>
    ''' <param name="objShape"> The panel to edit</param>
    Public Sub EditPanel(ByVal objShape As Object)
        ' Same flow as DblClick after its license check: bind, suppress features, read covers,
        ' borders and sizes, then open the dialog in edit mode.
        m_objPartPanel = objShape

        Dim dL As Double
        Dim dH As Double
        Dim dS As Double

        Try

            ' Feature suppression, conversion and cover and border loading happen in the same
            ' order as in DblClick. A failure exits before the dialog.
            SetFeaturesSuppressedState(True)
            m_cIZPanelElm = Utils.XformShapeToIZElement(m_objPartPanel)
            populateCovers()
            populateBorders()

            Dim eyeShapePart As IZPart
            Dim eyeShapeBody As IZBody
            Dim eyeShapeBBX

            eyeShapePart = CType(m_cIZPanelElm, IZPart)
            eyeShapeBody = eyeShapePart.GetBody(True)
            eyeShapeBBX = eyeShapeBody.GetBoundingBox()

            dL = Utils.GetPointDistance(eyeShapeBBX(0), eyeShapeBBX(1), eyeShapeBBX(2), eyeShapeBBX(0), eyeShapeBBX(1), eyeShapeBBX(5)) * 1000
            dH = Utils.GetPointDistance(eyeShapeBBX(0), eyeShapeBBX(1), eyeShapeBBX(2), eyeShapeBBX(0), eyeShapeBBX(4), eyeShapeBBX(2)) * 1000
            dS = Utils.GetPointDistance(eyeShapeBBX(0), eyeShapeBBX(1), eyeShapeBBX(2), eyeShapeBBX(3), eyeShapeBBX(1), eyeShapeBBX(2)) * 1000
            Dim cExtMins As ICVector4d = New ICVector4d
            Dim cExtMaxs1 As ICVector4d = New ICVector4d
            Dim cExtMaxs2 As ICVector4d = New ICVector4d
            cExtMins.SetPosition(0, 0, (eyeShapeBBX(5) - eyeShapeBBX(2)) / (dL / 1000))
            cExtMaxs1.SetPosition(0, (eyeShapeBBX(4) - eyeShapeBBX(1)) / (dH / 1000), 0)
            cExtMaxs2.SetPosition((eyeShapeBBX(3) - eyeShapeBBX(0)) / (dS / 1000), 0, 0)

            Dim t As Double

            t = System.Math.Max(dL, dH)
            m_dblL = System.Math.Max(t, dS)

            t = System.Math.Min(dL, dH)
            m_dblS = System.Math.Min(t, dS)

            If dL > m_dblS And dL < m_dblL Then
                m_dblH = dL
            End If

            If dH > m_dblS And dH < m_dblL Then
                m_dblH = dH
            End If

            If dS > m_dblS And dS < m_dblL Then
                m_dblH = dS
            End If

            If m_dblH = 0 Then
                m_dblH = m_dblL
            End If

            ' BOM data is reloaded after the sizes are set. Its return value is ignored, and
            ' exceptions abort without a dialog.
            GetBOMInformation()
        Catch
            Exit Sub
        End Try

        Dim dlgPanel As New dlgGeneric
        Dim objApp As Object
        Dim nHwnd As Integer
        Dim objWin32 As Win32HWNDWrapper

        objApp = CType(m_objPartPanel, Object).page.application
        nHwnd = objApp.hwnd

        objWin32 = New Win32HWNDWrapper(nHwnd)

        ' The dialog is owned by the host window, as in DblClick, and edits this object directly.
        dlgPanel.ICBaseApp = m_cIZPanelElm.Application
        dlgPanel.OnEdit = True
        dlgPanel.OKEPanel = Me

        dlgPanel.ShowDialog(objWin32)

        ' As in DblClick, custom data is reset to one default entry once the dialog returns.
        Dim dCustoms2(0) As tCustomData
        m_tDCustoms = dCustoms2

    End Sub
#End Region

End Class
