' Wraps one panel part in a CAD scene and keeps three views of it in step: the late-bound shape
' and part objects, the typed interop element, and cached fields for dimensions, material,
' bill-of-materials text and curved-panel geometry. Each constructor resolves these objects from
' what it is given, then loads bill-of-materials data and dimensions. Most setters store the new
' value and then push it back to the model, rebuild geometry or re-evaluate derived text.
' Dimension getters prefer the live shape parameter and fall back to the cached field. Curved
' panels derive chord height, half angle and arc length from the height and the radius.
Imports Infragistics.Win.UltraWinTree
Imports ICAOCommon
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinTabControl
Imports System.Runtime.InteropServices
Imports System.Math
Imports GARDENIASafeLib

<Guid("E4B28BFD-8588-47a3-AE9F-5BBCD9B2EA69"), ClassInterface(ClassInterfaceType.None), ProgId("IxnoVio.Pannello")>
Partial    Public Class Pannello

    ''' <summary>
    ''' Cached height, length and thickness; the H, L and S getters return these only when the live
    ''' shape parameter reads as zero.
    ''' </summary>
    Private m_dblH As Double
    Private m_dblL As Double
    Private m_dblS As Double
    Private m_dblDensity As Double
    Private m_strCodice As String
    Private m_strDescr As String
    Private m_strMateriale As String
    Private m_strMaterialType As String
    Private m_strCatMaterial As String
    Private m_strCategory As String
    Private m_strDepartments() As String
    Private m_bApplyTexture As Boolean
    Private m_bShowLatoAppoggio As Boolean
    Private m_strTexture As String
    Private m_iTransparency As Integer
    Private m_iUnitOfMeasure As Integer
    Private m_dUnitPrice As Double
    Private m_strCodeExpression As String
    Private m_strDescrExpression As String
    Private m_dDiscard As Double
    Private m_iSensoVena As Integer
    Private m_tDCustoms() As tCustomData

    ''' <summary>
    ''' Taper settings per panel edge; nothing shown here reads or writes them.
    ''' </summary>
    Private m_iBottomTaper As Integer
    Private m_iTopTaper As Integer
    Private m_iLeftTaper As Integer
    Private m_iRightTaper As Integer

    ''' <summary>
    ''' Overdimension option IDs and their string values, one pair per axis, exposed through the
    ''' Overdim* properties.
    ''' </summary>
    Private m_iIDOverDimH As Integer
    Private m_iIDOverDimL As Integer
    Private m_iIDOverDimS As Integer

    Private m_strOverDimH As String
    Private m_strOverDimL As String
    Private m_strOverDimS As String

    Private m_iCoverRef As Integer
    Private m_iBorderRef As Integer

    ''' <summary>
    ''' Curved-panel state: m_dHCord is the chord height (radius minus radius times the cosine of
    ''' the half angle), m_dAngle is the half angle in radians, and m_dArcLen is the developed arc
    ''' length.
    ''' </summary>
    Private m_bCurvedPanel As Boolean
    Private m_dRadius As Double
    Private m_dHCord As Double
    Private m_dArcLen As Double
    Private m_dAngle As Double
    ''' <summary>
    ''' A value of -1 makes IsCurvedPanel build the curved profile with m_dAngle; a value of 0 makes
    ''' the arc length use the bare radius rather than radius plus thickness.
    ''' </summary>
    Private m_iAngleLat As Double
    Private m_iArcDirection As Double



    Private m_lIDConfig As Long

    ''' <summary>
    ''' Late-bound part and shape objects; m_objPartPanel is set to Nothing by several constructors
    ''' on failure, so PartPanel can be tested after construction.
    ''' </summary>
    Private m_objPartPanel As Object
    Private m_objShapePanel As Object
    Private m_cIZPanelElm As interop.ICApiIronCAD.IZElement
    Private m_cIZBody As interop.ICApiIronCAD.IZBody
    Private m_objShapeParent As Object
    Private m_objPage As Object
    Private m_objTmpAssembly As Object

    ''' <summary>
    ''' Three cover slots (indices 0 to 2), reached through the default Cover property.
    ''' </summary>
    Private m_cCovers(2) As Cover
    Private m_cBorders() As Border

    Private m_bPanelBySection As Boolean
    Private m_bPanelAssDoor As Boolean

    Private m_bCodeAuto As Boolean
    Private m_bDescrAuto As Boolean
    Private m_bCodeAutoMark As Boolean
    Private m_bCodeLock As Boolean

    Private m_iVersion As Integer

    Private m_bFeaturesSuppressed As Boolean
    Private m_bFixedL As Boolean
    Private m_bFixedH As Boolean
    Private m_bFixedS As Boolean

    ''' <summary>
    ''' Same string as the Guid attribute on the class.
    ''' </summary>
    Private Const CLASS_ID As String = "{E4B28BFD-8588-47a3-AE9F-5BBCD9B2EA69}"

    ''' <summary>
    ''' Default construction turns on automatic code and description; the other constructors do not
    ''' set these flags themselves.
    ''' </summary>
    Public Sub New()
        m_bCodeAuto = True
        m_bDescrAuto = True
    End Sub

    ''' <summary>
    ''' Built from a shape part: the page comes from the part's application. The result of
    ''' GetBOMInformation is ignored, and any exception is swallowed, leaving whichever fields were
    ''' already assigned.
    ''' </summary>
    Public Sub New(ByVal objShapePart As Object)
        Try
            m_objPage = objShapePart.application.activepage
            m_objPartPanel = objShapePart
            m_objShapePanel = Utils.GetIShapePanelFromPart(m_objPartPanel)
            m_cIZPanelElm = Utils.XformShapeToIZElement(m_objPartPanel)
            If Not GetBOMInformation() Then
            End If
            GetPanelDimensions()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Built from an interop element: the part is derived from it. Failing to read the
    ''' bill-of-materials data, or any exception, clears m_objPartPanel so callers can detect a bad
    ''' panel.
    ''' </summary>
    Public Sub New(ByVal cIZelm As interop.ICApiIronCAD.IZElement)
        Try
            m_objPartPanel = Utils.XformShapeToIZElement(cIZelm)
            m_objShapePanel = Utils.GetIShapePanelFromPart(m_objPartPanel)
            m_cIZPanelElm = cIZelm
            m_objPage = m_objPartPanel.application.activepage
            If Not GetBOMInformation() Then m_objPartPanel = Nothing
            GetPanelDimensions()
        Catch ex As Exception
            m_objPartPanel = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Takes the part and the element together. Cover and border info and the cached H, L and S are
    ''' read before the bill-of-materials data, so the fallback dimension fields are filled even if
    ''' later steps fail.
    ''' </summary>
    Public Sub New(ByVal objShapePart As Object, ByVal cIZelm As interop.ICApiIronCAD.IZElement)
        Try
            m_objPartPanel = objShapePart
            m_objShapePanel = Utils.GetIShapePanelFromPart(m_objPartPanel)
            m_cIZPanelElm = cIZelm
            m_objPage = m_objPartPanel.application.activepage
            GetPanelCoverBorderInfo(False)
            m_dblH = GetPanelParam_H()
            m_dblL = GetPanelParam_L()
            m_dblS = GetPanelParam_S()
            If Not GetBOMInformation() Then m_objPartPanel = Nothing
            GetPanelDimensions()
        Catch ex As Exception
            m_objPartPanel = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same arguments as the previous overload in reverse order, which selects this path; it also
    ''' reads face reference attributes after the bill-of-materials data instead of reading cover
    ''' and border info.
    ''' </summary>
    Public Sub New(ByVal cIZelm As interop.ICApiIronCAD.IZElement, ByVal objShapePart As Object)
        Try
            m_objPartPanel = objShapePart
            m_objShapePanel = Utils.GetIShapePanelFromPart(m_objPartPanel)
            m_cIZPanelElm = cIZelm
            m_objPage = m_objPartPanel.application.activepage
            If Not GetBOMInformation() Then m_objPartPanel = Nothing
            GetFaceRefAttributes()
            GetPanelDimensions()
        Catch ex As Exception
            m_objPartPanel = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Setting this flag also toggles a handle-hiding variable on the shape's first size box. When
    ''' unfixing, handles are shown again only if that size box dimension has no expression, so a
    ''' dimension driven by an expression keeps its handles hidden.
    ''' </summary>
    Property FixedL() As Boolean
        Get
            Return m_bFixedL
        End Get
        Set(ByVal value As Boolean)
            m_bFixedL = value
            Dim cIZsizebox As Object = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triSizeBox).Item(1)
            If m_bFixedL Then
                cIZsizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideHeightHandles).Value = 1
            Else
                If (cIZsizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHeight).Expression = "") Then
                    cIZsizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideHeightHandles).Value = 0
                End If
            End If
        End Set
    End Property

    Property FixedH() As Boolean
        Get
            Return m_bFixedH
        End Get
        Set(ByVal value As Boolean)
            m_bFixedH = value
            Dim cIZsizebox As Object = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triSizeBox).Item(1)
            If m_bFixedH Then
                cIZsizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideWidthHandles).Value = 1
            Else
                If (cIZsizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triWidth).Expression = "") Then
                    cIZsizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideWidthHandles).Value = 0
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only stores the flag; no size box variable is touched, unlike FixedL and FixedH.
    ''' </summary>
    Property FixedS() As Boolean
        Get
            Return m_bFixedS
        End Get
        Set(ByVal value As Boolean)
            m_bFixedS = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the flag that stops CodeExpression from regenerating the part number; declared
    ''' without a type, so it returns Object.
    ''' </summary>
    ReadOnly Property IsCodeLockedByOKEID()
        Get
            Return m_bCodeAutoMark
        End Get
    End Property

    ReadOnly Property IsPanelAssDoor As Boolean
        Get
            Return m_bPanelAssDoor
        End Get
    End Property

    ReadOnly Property ShowLatoAppoggio As Boolean
        Get
            Return m_bShowLatoAppoggio
        End Get
    End Property

    ''' <summary>
    ''' This setter and the next two persist the change at once through SetPanelData.
    ''' </summary>
    Property LockPartNumber As Boolean
        Get
            Return m_bCodeLock
        End Get
        Set(value As Boolean)
            m_bCodeLock = value
            SetPanelData()
        End Set
    End Property


    Property CodeAuto As Boolean
        Get
            Return m_bCodeAuto
        End Get
        Set(value As Boolean)
            m_bCodeAuto = value
            SetPanelData()
        End Set
    End Property

    Property DescrAuto As Boolean
        Get
            Return m_bDescrAuto
        End Get
        Set(value As Boolean)
            m_bDescrAuto = value
            SetPanelData()
        End Set
    End Property

    ''' <summary>
    ''' Creates a new SceneUtils on each read and asks it for the part's parent shape.
    ''' </summary>
    ReadOnly Property AssemblyOfPanel()
        Get
            Dim cICSceneUtils As ICAOCommon.SceneUtils
            cICSceneUtils = New ICAOCommon.SceneUtils
            Return cICSceneUtils.GetShapeParent(m_objPartPanel)
        End Get
    End Property

    ''' <summary>
    ''' UpdateIShapeSectionMode runs only when the value actually changes, so assigning the current
    ''' value again does not touch the shape.
    ''' </summary>
    Public Property ByUserSection As Boolean
        Get
            Return m_bPanelBySection
        End Get
        Set(ByVal value As Boolean)
            Dim bModify As Boolean
            bModify = False
            If (Not (value = m_bPanelBySection)) Then
                bModify = True
            End If
            m_bPanelBySection = value
            If bModify Then UpdateIShapeSectionMode()
        End Set
    End Property

    Public Property IDConfiguration() As Long
        Get
            Return m_lIDConfig
        End Get
        Set(ByVal Value As Long)
            m_lIDConfig = Value
        End Set
    End Property

    Public ReadOnly Property ICPage()
        Get
            Return m_objPage
        End Get
    End Property

    Public ReadOnly Property PartPanel()
        Get
            Return m_objPartPanel
        End Get
    End Property

    Public ReadOnly Property PanelIZElement() As interop.ICApiIronCAD.IZElement
        Get
            Return m_cIZPanelElm
        End Get
    End Property

    Public ReadOnly Property PanelIZBody() As interop.ICApiIronCAD.IZBody
        Get
            Return m_cIZBody
        End Get
    End Property

    Public ReadOnly Property IShapePanel()
        Get
            Return m_objShapePanel
        End Get
    End Property

    ''' <summary>
    ''' Indexes the fixed three-slot array directly; an index outside 0 to 2 throws, and a slot may
    ''' hold Nothing.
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
    ''' Counts array slots, not filled covers, so empty slots are included.
    ''' </summary>
    Public ReadOnly Property CoversCount() As Integer
        Get
            If m_cCovers IsNot Nothing Then Return m_cCovers.Length
            Return 0
        End Get
    End Property

    Public ReadOnly Property BordersCount() As Integer
        Get
            If Not (m_cBorders Is Nothing) Then Return m_cBorders.Length
            Return 0
        End Get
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

    Public Property Materiale() As String
        Get
            Return m_strMateriale
        End Get
        Set(ByVal Value As String)
            m_strMateriale = Value
        End Set
    End Property

    Public Property MaterialCategory() As String
        Get
            Return m_strCatMaterial
        End Get
        Set(ByVal Value As String)
            m_strCatMaterial = Value
        End Set
    End Property

    ''' <summary>
    ''' Texture lookup uses the current material category and material fields rather than the new
    ''' type value, so set those first.
    ''' </summary>
    Public Property MaterialType() As String
        Get
            Return m_strMaterialType
        End Get
        Set(ByVal Value As String)
            m_strMaterialType = Value
            DataUtils.GetPanelTextureByMaterialType(m_strCatMaterial, m_strMateriale, Me)
        End Set
    End Property

    ''' <summary>
    ''' Example: if the shape parameter reads 0 but 700 was cached, this returns 700. Setting H on a
    ''' curved panel re-reads the chord height from the shape and recomputes the curve values from
    ''' it.
    ''' </summary>
    Public Property H() As Double
        Get
            Dim dblH As Double
            dblH = GetPanelParam_H()
            If dblH <> 0 Then
                Return dblH
            Else
                Return m_dblH
            End If
        End Get
        Set(ByVal Value As Double)
            m_dblH = Value
            changePanelParamH(m_dblH)
            If m_bCurvedPanel Then
                m_dHCord = Abs(GenShapes.getHCordOfArc(m_objShapePanel))
                CalcValuesForCurvedPanelUsingCordHeight(m_dHCord)
            End If
        End Set
    End Property

    Public Property L() As Double
        Get
            Dim dblL As Double
            dblL = GetPanelParam_L()
            If dblL <> 0 Then
                Return dblL
            Else
                Return m_dblL
            End If
        End Get
        Set(ByVal Value As Double)
            m_dblL = Value
            changePanelParamL(m_dblL)
        End Set
    End Property

    ''' <summary>
    ''' Setting thickness also refreshes the unit price from the material category and material,
    ''' since price depends on thickness.
    ''' </summary>
    Public Property S() As Double
        Get
            Dim dblS As Double
            dblS = GetPanelParam_S()
            If dblS <> 0 Then
                Return dblS
            Else
                Return m_dblS
            End If
        End Get
        Set(ByVal Value As Double)
            m_dblS = Value
            changePanelParamS(m_dblS)
            DataUtils.GetPanelPriceByThickness(m_strCatMaterial, m_strMateriale, Me)
        End Set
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
    ''' Turning texture off clears the surface finish and resets colour. Turning it on refreshes the
    ''' panel, borders and covers 0 and 1. The flag is then saved twice, in numbered variable 92 of
    ''' a variable component and in an attribute set; each step has its own Try, so one failing does
    ''' not stop the others.
    ''' </summary>
    Public Property ApplyTexture() As Boolean
        Get
            Return m_bApplyTexture
        End Get
        Set(ByVal Value As Boolean)
            m_bApplyTexture = Value

            If (Not m_bApplyTexture) Then
                Utils.SetSurfaceFinishOnPart(m_cIZPanelElm, "", 100, 0)
                Utils.ResetPanelColorStatus(m_cIZPanelElm)
            Else
                UpdateDisplayTexture(False)
                Try
                    If Me.m_cBorders IsNot Nothing Then
                        ' The loop stops at Length - 2, so the last element of the border array is
                        ' not refreshed here.
                        For i = 0 To Me.m_cBorders.Length - 2
                            Me.m_cBorders(i).UpdateDisplayTexture(m_bApplyTexture)
                        Next
                    End If
                    If Me.m_cCovers IsNot Nothing Then
                        If Me.m_cCovers(0) IsNot Nothing Then
                            Me.m_cCovers(0).UpdateDisplayTexture(m_bApplyTexture)
                        End If
                        If Me.m_cCovers(1) IsNot Nothing Then
                            Me.m_cCovers(1).UpdateDisplayTexture(m_bApplyTexture)
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If

            Try
                Dim objVariable As Object
                ' Creates the variable component when the part has none, so the flag always has
                ' somewhere to be stored.
                If Me.m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Count = 0 Then
                    objVariable = Me.m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Add()
                Else
                    objVariable = Me.m_objPartPanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Item(1)
                End If
                ' CInt of True in Visual Basic gives -1, so -1 means on and 0 means off.
                objVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triNumber, 92).Value = CInt(Me.m_bApplyTexture)
            Catch ex As Exception

            End Try

            Dim cIZattrMgr As interop.ICApiIronCAD.IZAttributeMgr
            Dim cIZattrSet As interop.ICApiIronCAD.IZAttributeSet = Nothing

            Try
                cIZattrMgr = m_cIZPanelElm.AttributeMgr
                Try
                    ' A missing attribute set may throw; that is swallowed so the next line can
                    ' create it.
                    cIZattrSet = cIZattrMgr.GetAttributeSet("GARDENIAPanello")
                Catch ex As Exception

                End Try
                If cIZattrSet Is Nothing Then cIZattrSet = cIZattrMgr.CreateAttributeSet("GARDENIAPanello")
                If Not (cIZattrSet Is Nothing) Then
                    SetAttrib(cIZattrSet, "ApplyTexture", m_bApplyTexture)
                End If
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

    Public Property RefCover() As Integer
        Get
            Return m_iCoverRef
        End Get
        Set(ByVal Value As Integer)
            m_iCoverRef = Value
        End Set
    End Property

    Public Property RefBorder() As Integer
        Get
            Return m_iBorderRef
        End Get
        Set(ByVal Value As Integer)
            m_iBorderRef = Value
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

    ''' <summary>
    ''' The part number is regenerated only if it is not locked, automatic code is on and the
    ''' code-locked flag is off. The result goes only to the cached field; a later PartNumber read
    ''' overwrites it from the bill of materials whenever an element is present.
    ''' </summary>
    Public Property CodeExpression() As String
        Get
            Return m_strCodeExpression
        End Get
        Set(ByVal Value As String)
            m_strCodeExpression = Value
            If (Not m_bCodeLock) Then
                If (m_bCodeAuto And Not m_bCodeAutoMark) Then
                    m_strCodice = EvaluateCodeExpression(m_strCodeExpression)
                End If
            End If
        End Set
    End Property

    Public Property DescrExpression() As String
        Get
            Return m_strDescrExpression
        End Get
        Set(ByVal Value As String)
            m_strDescrExpression = Value
            If m_bDescrAuto Then
                m_strDescr = EvaluateCodeExpression(m_strDescrExpression)
            End If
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

    ''' <summary>
    ''' Reading refreshes the cache from the part's bill-of-materials number; if there is no element
    ''' or the cast fails, the last cached value is returned.
    ''' </summary>
    Public Property PartNumber() As String
        Get
            Try
                If m_cIZPanelElm IsNot Nothing Then
                    Dim cPart As interop.ICApiIronCAD.IZPart
                    cPart = CType(m_cIZPanelElm, interop.ICApiIronCAD.IZPart)
                    m_strCodice = cPart.BOMPartNumber
                End If
            Catch ex As Exception

            End Try
            Return m_strCodice
        End Get
        Set(ByVal Value As String)
            m_strCodice = Value
            Try
                If m_cIZPanelElm IsNot Nothing Then
                    Dim cPart As interop.ICApiIronCAD.IZPart
                    cPart = CType(m_cIZPanelElm, interop.ICApiIronCAD.IZPart)
                    cPart.BOMPartNumber = m_strCodice
                End If
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Works the same way as PartNumber, but on the bill-of-materials description.
    ''' </summary>
    Public Property Description() As String
        Get
            Try
                If m_cIZPanelElm IsNot Nothing Then
                    Dim cPart As interop.ICApiIronCAD.IZPart
                    cPart = CType(m_cIZPanelElm, interop.ICApiIronCAD.IZPart)
                    m_strDescr = cPart.BOMDescription
                End If
            Catch ex As Exception

            End Try
            Return m_strDescr
        End Get
        Set(ByVal Value As String)
            m_strDescr = Value
            Try
                If m_cIZPanelElm IsNot Nothing Then
                    Dim cPart As interop.ICApiIronCAD.IZPart
                    cPart = CType(m_cIZPanelElm, interop.ICApiIronCAD.IZPart)
                    cPart.BOMDescription = m_strDescr
                End If
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' The value is stored even when there is no part, but nothing is persisted in that case. A
    ''' value of 2 rotates the texture projection by a quarter turn (PI / 2) and 1 resets it to 0.
    ''' Other values leave the rotation unchanged.
    ''' </summary>
    Public Property GrainDirection() As Integer
        Get
            Return m_iSensoVena
        End Get
        Set(ByVal Value As Integer)
            m_iSensoVena = Value
            If Me.m_objPartPanel Is Nothing Then Exit Property
            SetPanelAttributes()
            SetPanelData()
            m_objPartPanel.update()
            Try
                Dim cPart As interop.ICApiIronCAD.IZPart
                cPart = CType(Me.m_cIZPanelElm, interop.ICApiIronCAD.IZPart)
                Dim cSurface As interop.ICApiIronCAD.ZSurfaceFinish
                cSurface = cPart.SurfaceFinish
                Dim cTexure As interop.ICApiIronCAD.IZTexture = Nothing
                Try
                    cTexure = cSurface.Texture
                Catch ex As Exception

                End Try
                ' With no texture on the surface finish, Exit Try also skips the shape update
                ' below.
                If cTexure Is Nothing Then Exit Try
                If m_iSensoVena = 2 Then
                    cTexure.Projection.Rotation = PI / 2
                ElseIf m_iSensoVena = 1 Then
                    cTexure.Projection.Rotation = 0
                End If
                m_objShapePanel.update()
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Geometry is rebuilt only on a real flat-to-curved or curved-to-flat change. Rebuilding uses
    ''' the cached H, S, chord height and angle, so these must be current. Covers and borders are
    ''' repopulated afterwards because the profile's faces change, and face colours are then reset.
    ''' </summary>
    Public Property IsCurvedPanel() As Boolean
        Get
            Return m_bCurvedPanel
        End Get
        Set(ByVal Value As Boolean)
            If Value And Not m_bCurvedPanel Then
                Dim m_iArcDir As Integer = 1
                ' A positive stored arc direction flips the profile direction to -1; otherwise it
                ' is 1.
                If m_iArcDirection > 0 Then
                    'inverto la direzione
                    m_iArcDir = -1
                End If
                If m_iAngleLat = -1 Then
                    'abbiamo il vincolo del lato d'appoggio maggiore che indica caso angolare;
                    GenShapes.createPanelCurvedProfile(m_objShapePanel, m_dblH, m_dblS, m_dHCord, m_dAngle, m_iArcDir)
                Else
                    GenShapes.createPanelCurvedProfile(m_objShapePanel, m_dblH, m_dblS, m_dHCord, 0, m_iArcDir)
                End If
                m_objPartPanel.Update()
                populateCovers()
                populateBorders()
                resetColorOfFaces()
            ElseIf Not Value And m_bCurvedPanel Then
                GenShapes.createPanelFlatProfile(m_objShapePanel, m_dblH, m_dblS)
                m_objPartPanel.Update()
                populateCovers()
                populateBorders()
                resetColorOfFaces()
            End If
            ' The flag is stored even when no rebuild happened.
            m_bCurvedPanel = Value
        End Set
    End Property

#Region "Curved panel radius"
    ''' <summary>
    ''' Values below 50, or radii too small for the height, are ignored and m_dRadius keeps its old
    ''' value. On success, the profile curves are updated with the chord-height-to-height ratio; for
    ''' example H 1000 and radius 1000 give a ratio of about 0.134.
    ''' </summary>
    Public Property Radius() As Double
        Get
            Return m_dRadius
        End Get
        Set(ByVal Value As Double)
            If Value >= 50 Then
                If CalcValuesForCurvedPanelUsingRadius(Value) Then
                    GenShapes.updateCurvesofCurvedProfile(m_objShapePanel, m_dHCord / m_dblH)
                    m_objPartPanel.update()
                    m_objShapePanel.page.update()
                    m_dRadius = Value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' betaAngle is the sine of the half angle, and Atan(x / Sqrt(1 - x * x)) is its arcsine.
    ''' Example: H 1000 and radius 1000 give x 0.5, a half angle of 0.5236 rad, a chord height of
    ''' 1000 - 866.03 = 133.97 and an arc length of 1047.2. The radius-to-degrees factors cancel,
    ''' leaving 2 * radius * angle. It returns False when x exceeds 1, meaning the radius is shorter
    ''' than half the height.
    ''' </summary>
    Private Function CalcValuesForCurvedPanelUsingRadius(ByVal dRadius As Double) As Boolean
        Try
            Dim betaAngle As Double = m_dblH / 2 / dRadius
            If betaAngle > 1 Then Return False
            m_dAngle = Atan(betaAngle / Sqrt(-betaAngle * betaAngle + 1))
            m_dHCord = dRadius - dRadius * Cos(m_dAngle)
            If m_iAngleLat = 0 Then
                m_dArcLen = (0.017453292519943295 * (dRadius) * m_dAngle * 2 * 180 / 3.141592653589793)
            Else
                ' With a nonzero m_iAngleLat the arc is measured at radius plus thickness; with S
                ' 20 the example above gives 2 * 1020 * 0.5236 = 1068.1.
                m_dArcLen = (0.017453292519943295 * (dRadius + m_dblS) * m_dAngle * 2 * 180 / 3.141592653589793)
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

End Class
