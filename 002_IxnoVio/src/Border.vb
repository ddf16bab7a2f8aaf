' Keeps the settings of one edge band of a panel and keeps them in step with the CAD model. Each
' instance is bound to a Pannello, a Generic panel, or both; every geometry lookup reads the
' Pannello first and then the Generic one, so the Generic element wins when both are set. Settings
' are loaded from, and saved to, an attribute set named "Border_" plus the border ID on the panel
' element. The face ID drives face coloring, and the edge ID drives length, quantity and price.
' The Thickness and MaterialType setters call DataUtils lookups, so the order in which fields are
' assigned matters.
Option Explicit On
Imports interop.ICApiIronCAD

Public Class Border
    ''' <summary>
    ''' Number N in the attribute set name "Border_N" and in the custom properties "BorderN" and
    ''' "BorderThN". SetDecal also picks its projection from the values 1 to 4.
    ''' </summary>
    Private m_iBorderID As Integer
    Private m_strCatMaterial As String
    Private m_strMateriale As String
    Private m_strMaterialType As String
    Private m_strPositionNote As String
    ''' <summary>
    ''' Saved as one string with each entry followed by ";", and split on ";" when loaded. An entry
    ''' that itself contains ";" comes back as several entries.
    ''' </summary>
    Private m_strTreatments() As String
    Private m_dblThickness As Double
    ''' <summary>
    ''' Edge ID on the panel body. A value of 0 or less means no edge: GetStartPoint and GetEndPoint
    ''' then leave their outputs alone, and calcLenOfEdge returns 0.
    ''' </summary>
    Private m_lBodyEdge As Long
    ''' <summary>
    ''' Face ID on the panel body. The coloring methods act only when it is above 0 and also appears
    ''' in the body's GetFaceIds list.
    ''' </summary>
    Private m_lBodyFace As Long
    ''' <summary>
    ''' Both vectors are created up front, so loading can assign X, Y and Z directly and saving can
    ''' format them even if they were never set.
    ''' </summary>
    Private m_cVecNormal As New ICAOCommon.ICVector4d
    Private m_cVecFaceNormal As New ICAOCommon.ICVector4d
    Private m_strTexture As String
    ''' <summary>
    ''' UpdateColorStatus sets this to 100 whenever it has to fill in a missing texture.
    ''' </summary>
    Private m_iTransparency As Integer
    Private m_iUnitOfMeasure As Integer
    Private m_dUnitPrice As Double
    ''' <summary>
    ''' Waste percentage that getQuantity adds on top of the measured quantity: 10 means +10%.
    ''' </summary>
    Private m_dDiscard As Double
    Private m_iOrder As Integer
    ''' <summary>
    ''' Oversize option per dimension, read by getMisuraSezionataOfBorder. For L, 0 adds the
    ''' evaluated expression, 1 adds it as a percentage of the edge length, and 2 adds it evaluated
    ''' with the panel L. The H option is stored and copied but not read in the measurement.
    ''' </summary>
    Private m_iIDOverDimH As Integer
    Private m_iIDOverDimL As Integer
    Private m_iIDOverDimS As Integer
    ''' <summary>
    ''' Oversize expressions that Utils.EvaluateExpression evaluates with the panel H, a length and
    ''' the panel S as arguments.
    ''' </summary>
    Private m_strOverDimH As String
    Private m_strOverDimL As String
    Private m_strOverDimS As String
    ''' <summary>
    ''' An inactive border measures 0 and prices at 0, and it shows "_" in its custom properties.
    ''' </summary>
    Private m_bIsActive As Boolean = False
    Private m_bIsInAddition As Boolean
    ''' <summary>
    ''' Outcome of the load in the panel constructors. It stays False after the parameterless
    ''' constructor.
    ''' </summary>
    Private m_bSettingsValid As Boolean
    ''' <summary>
    ''' Most methods check m_cPanel and then m_cGPanel, so the Generic element is used when both are
    ''' set. Only the ApplyTexture check in SetBorderColor and the shape update in
    ''' SetBorderInformation read m_cPanel alone.
    ''' </summary>
    Private m_cPanel As Pannello
    Private m_cGPanel As Generic
    Private m_iStartPlaceMode As Integer
    Private m_iEndPlaceMode As Integer
    ''' <summary>
    ''' Leaves the border unbound, with no panel and nothing loaded. Geometry and attribute methods
    ''' return without effect until Panel or GPanel is assigned.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Loads the saved settings of border iID from the panel element at once. AreSettingsValid then
    ''' tells whether the attribute set was found and every value in it was read.
    ''' </summary>
    Public Sub New(ByVal cPanel As Pannello, ByVal iID As Integer)
        m_cPanel = cPanel
        m_iBorderID = iID
        m_bSettingsValid = GetBorderInformationFromElement()
    End Sub
    ''' <summary>
    ''' Same as the Pannello constructor, but binds a Generic panel. Its element is then used by
    ''' every lookup that checks m_cGPanel.
    ''' </summary>
    Public Sub New(ByVal cPanel As Generic, ByVal iID As Integer)
        m_cGPanel = cPanel
        m_iBorderID = iID
        m_bSettingsValid = GetBorderInformationFromElement()
    End Sub
    Public Property Panel() As Pannello
        Get
            Panel = m_cPanel
        End Get
        Set(ByVal Value As Pannello)
            m_cPanel = Value
        End Set
    End Property
    Public Property GPanel() As Generic
        Get
            GPanel = m_cGPanel
        End Get
        Set(ByVal Value As Generic)
            m_cGPanel = Value
        End Set
    End Property
    Public Property BorderID() As Integer
        Get
            BorderID = m_iBorderID
        End Get
        Set(ByVal Value As Integer)
            m_iBorderID = Value
        End Set
    End Property
    Public Property StartPlaceMode() As Integer
        Get
            StartPlaceMode = m_iStartPlaceMode
        End Get
        Set(ByVal Value As Integer)
            m_iStartPlaceMode = Value
        End Set
    End Property
    Public Property EndPlaceMode() As Integer
        Get
            EndPlaceMode = m_iEndPlaceMode
        End Get
        Set(ByVal Value As Integer)
            m_iEndPlaceMode = Value
        End Set
    End Property
    Public Property FaceNormal() As ICAOCommon.ICVector4d
        Get
            FaceNormal = m_cVecFaceNormal
        End Get
        Set(ByVal Value As ICAOCommon.ICVector4d)
            m_cVecFaceNormal = Value
        End Set
    End Property
    Public Property VecNormal() As ICAOCommon.ICVector4d
        Get
            VecNormal = m_cVecNormal
        End Get
        Set(ByVal Value As ICAOCommon.ICVector4d)
            m_cVecNormal = Value
        End Set
    End Property
    Public Property Thickness() As Double
        Get
            Thickness = m_dblThickness
        End Get
        Set(ByVal Value As Double)
            m_dblThickness = Value
            ' Runs after the new value is stored and passes the current category and material. Set
            ' MaterialCategory and Materiale before Thickness so the lookup sees them.
            DataUtils.GetBorderPriceByThickness(m_strCatMaterial, m_strMateriale, Me)
        End Set
    End Property
    Public Property IsActive() As Boolean
        Get
            IsActive = m_bIsActive
        End Get
        Set(ByVal Value As Boolean)
            m_bIsActive = Value
        End Set
    End Property
    Public Property Treatments() As String()
        Get
            Treatments = m_strTreatments
        End Get
        Set(ByVal Value As String())
            m_strTreatments = Value
        End Set
    End Property
    Public Property MaterialCategory() As String
        Get
            MaterialCategory = m_strCatMaterial
        End Get
        Set(ByVal Value As String)
            m_strCatMaterial = Value
        End Set
    End Property
    Public Property Materiale() As String
        Get
            Materiale = m_strMateriale
        End Get
        Set(ByVal Value As String)
            m_strMateriale = Value
        End Set
    End Property
    Public Property MaterialType() As String
        Get
            MaterialType = m_strMaterialType
        End Get
        Set(ByVal Value As String)
            m_strMaterialType = Value
            ' Like the Thickness setter, this lookup uses the category and material as they stand
            ' at the moment of assignment.
            DataUtils.GetBorderTextureByMaterialType(m_strCatMaterial, m_strMateriale, Me)
        End Set
    End Property
    Public Property Texture() As String
        Get
            Texture = m_strTexture
        End Get
        Set(ByVal Value As String)
            m_strTexture = Value
        End Set
    End Property
    Public Property Transparency() As Integer
        Get
            Transparency = m_iTransparency
        End Get
        Set(ByVal Value As Integer)
            m_iTransparency = Value
        End Set
    End Property
    Public Property UnitOfMeasure() As Integer
        Get
            UnitOfMeasure = m_iUnitOfMeasure
        End Get
        Set(ByVal Value As Integer)
            m_iUnitOfMeasure = Value
        End Set
    End Property
    Public Property UnitPrice() As Double
        Get
            UnitPrice = m_dUnitPrice
        End Get
        Set(ByVal Value As Double)
            m_dUnitPrice = Value
        End Set
    End Property
    ''' <summary>
    ''' Backs m_bIsInAddition and matches the attribute key "IsInAddiction" used when saving and
    ''' loading.
    ''' </summary>
    Public Property IsInAddiction() As Boolean
        Get
            IsInAddiction = m_bIsInAddition
        End Get
        Set(ByVal Value As Boolean)
            m_bIsInAddition = Value
        End Set
    End Property
    Public Property AreSettingsValid() As Boolean
        Get
            AreSettingsValid = m_bSettingsValid
        End Get
        Set(ByVal Value As Boolean)
            m_bSettingsValid = Value
        End Set
    End Property
    Public Property PositionNote() As String
        Get
            PositionNote = m_strPositionNote
        End Get
        Set(ByVal Value As String)
            m_strPositionNote = Value
        End Set
    End Property
    Public Property Discard() As Double
        Get
            Discard = m_dDiscard
        End Get
        Set(ByVal Value As Double)
            m_dDiscard = Value
        End Set
    End Property
    Public Property Order() As Integer
        Get
            Order = m_iOrder
        End Get
        Set(ByVal Value As Integer)
            m_iOrder = Value
        End Set
    End Property
    Public Property OverdimOptionH() As Integer
        Get
            OverdimOptionH = m_iIDOverDimH
        End Get
        Set(ByVal Value As Integer)
            m_iIDOverDimH = Value
        End Set
    End Property
    Public Property OverdimOptionL() As Integer
        Get
            OverdimOptionL = m_iIDOverDimL
        End Get
        Set(ByVal Value As Integer)
            m_iIDOverDimL = Value
        End Set
    End Property
    Public Property OverdimOptionS() As Integer
        Get
            OverdimOptionS = m_iIDOverDimS
        End Get
        Set(ByVal Value As Integer)
            m_iIDOverDimS = Value
        End Set
    End Property
    Public Property OverdimValueH() As String
        Get
            OverdimValueH = m_strOverDimH
        End Get
        Set(ByVal Value As String)
            m_strOverDimH = Value
        End Set
    End Property
    Public Property OverdimValueL() As String
        Get
            OverdimValueL = m_strOverDimL
        End Get
        Set(ByVal Value As String)
            m_strOverDimL = Value
        End Set
    End Property
    Public Property OverdimValueS() As String
        Get
            OverdimValueS = m_strOverDimS
        End Get
        Set(ByVal Value As String)
            m_strOverDimS = Value
        End Set
    End Property
    Public Property BodyFaceID() As Long
        Get
            BodyFaceID = m_lBodyFace
        End Get
        Set(ByVal Value As Long)
            m_lBodyFace = Value
        End Set
    End Property
    Public Property BodyEdgeID() As Long
        Get
            BodyEdgeID = m_lBodyEdge
        End Get
        Set(ByVal Value As Long)
            m_lBodyEdge = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the first endpoint of the bound edge, in the same ×1000 scale that getEdgePoint
    ''' produces.
    ''' </summary>
    Public Sub GetStartPoint(ByRef dx As Double, ByRef dy As Double, ByRef dz As Double)
        Try
            If m_lBodyEdge > 0 Then
                Dim cIZBody As IZBodyEdge = Nothing
                Dim cICVector4d As ICAOCommon.ICVector4d

                If m_cPanel IsNot Nothing Then
                    cIZBody = CType(m_cPanel.PanelIZBody, IZBodyEdge)
                End If
                ' Assigned after the Pannello check, so a bound Generic panel overrides it.
                If m_cGPanel IsNot Nothing Then
                    cIZBody = CType(m_cGPanel.PanelIZBody, IZBodyEdge)
                End If
                ' When there is no edge or no body, or an exception is swallowed, dx, dy and dz
                ' keep whatever the caller passed in.
                If Not cIZBody Is Nothing Then

                    ' Index 0 selects the edge start and offset 0 takes no step along the tangent.
                    cICVector4d = getEdgePoint(cIZBody, m_lBodyEdge, 0, 0)
                    dx = cICVector4d.X
                    dy = cICVector4d.Y
                    dz = cICVector4d.Z
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Mirror of GetStartPoint that uses index 2, the edge end. When the body is missing it exits
    ''' early and the outputs stay unchanged.
    ''' </summary>
    Public Sub GetEndPoint(ByRef dx As Double, ByRef dy As Double, ByRef dz As Double)
        Try
            If m_lBodyEdge > 0 Then
                Dim cIZBody As IZBodyEdge = Nothing
                Dim cICVector4d As ICAOCommon.ICVector4d

                If m_cPanel IsNot Nothing Then
                    cIZBody = CType(m_cPanel.PanelIZBody, IZBodyEdge)
                End If
                If m_cGPanel IsNot Nothing Then
                    cIZBody = CType(m_cGPanel.PanelIZBody, IZBodyEdge)
                End If
                If cIZBody Is Nothing Then
                    Exit Sub
                End If
                cICVector4d = getEdgePoint(cIZBody, m_lBodyEdge, 2, 0)

                dx = cICVector4d.X
                dy = cICVector4d.Y
                dz = cICVector4d.Z
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Copies the material, pricing, oversize, placement and note settings onto another border. The
    ''' ID, face and edge IDs, normals, treatments and panel binding are not copied, so the
    ''' destination keeps its own.
    ''' </summary>
    Public Sub CopyInfo(ByRef cBorderDest As Border)
        cBorderDest.IsActive = m_bIsActive
        cBorderDest.MaterialCategory = m_strCatMaterial
        cBorderDest.Materiale = m_strMateriale
        ' Category and material are copied before MaterialType and Thickness, so the DataUtils
        ' lookups fired by those two setters see the new values.
        cBorderDest.MaterialType = m_strMaterialType
        cBorderDest.Thickness = m_dblThickness
        ' Texture and UnitPrice are assigned after the setters that trigger lookups. The source
        ' values are the ones that remain even if those lookups change this border's texture or
        ' price.
        cBorderDest.Texture = m_strTexture
        cBorderDest.Transparency = m_iTransparency
        cBorderDest.UnitOfMeasure = m_iUnitOfMeasure
        cBorderDest.UnitPrice = m_dUnitPrice
        cBorderDest.Discard = m_dDiscard
        cBorderDest.Order = m_iOrder
        cBorderDest.IsInAddiction = m_bIsInAddition
        cBorderDest.OverdimOptionH = m_iIDOverDimH
        cBorderDest.OverdimOptionL = m_iIDOverDimL
        cBorderDest.OverdimOptionS = m_iIDOverDimS
        cBorderDest.OverdimValueH = m_strOverDimH
        cBorderDest.OverdimValueL = m_strOverDimL
        cBorderDest.OverdimValueS = m_strOverDimS
        cBorderDest.StartPlaceMode = m_iStartPlaceMode
        cBorderDest.EndPlaceMode = m_iEndPlaceMode
        cBorderDest.PositionNote = m_strPositionNote
    End Sub
    ''' <summary>
    ''' Colors the bound face with a texture string. If the owning Pannello has texturing turned
    ''' off, it resets the face to neutral grey instead.
    ''' </summary>
    Public Sub SetBorderColor(ByVal strTexture As String)
        Dim cIZPart As IZPart = Nothing
        Dim cIZBodyFace As IZBodyFace
        Dim cIZBodyEdge As IZBodyEdge
        Dim cIZBody As IZBody
        Dim lIDFace As Long
        Dim vIDBodyFaces As Object
        Dim cIZSurfaceFinish As ZSurfaceFinish

        If m_lBodyFace > 0 Then
            If m_cPanel IsNot Nothing Then
                cIZPart = CType(m_cPanel.PanelIZElement, IZPart)
            End If
            If m_cGPanel IsNot Nothing Then
                cIZPart = CType(m_cGPanel.PanelIZElement, IZPart)
            End If
            If Not cIZPart Is Nothing Then
                cIZBody = cIZPart.GetBody(True)
                cIZBodyFace = cIZBody
                cIZBodyEdge = cIZBody
                lIDFace = 0
                vIDBodyFaces = cIZBody.GetFaceIds
                ' Confirms that m_lBodyFace still exists on the body. A stale ID leaves lIDFace at
                ' 0 and the face untouched.
                For i = 0 To UBound(vIDBodyFaces)
                    If vIDBodyFaces(i) = m_lBodyFace Then
                        lIDFace = m_lBodyFace
                    End If
                Next
                If lIDFace <> 0 Then
                    ' strTexture is passed by value, so this fallback changes only the local copy
                    ' and not m_strTexture.
                    If strTexture = "" Then
                        strTexture = "255, 0, 0"
                    End If
                    ' Only a Pannello can turn texturing off. With just a Generic panel bound, the
                    ' else branch always runs.
                    If m_cPanel IsNot Nothing AndAlso Not m_cPanel.ApplyTexture Then
                        ResetColorStatus()
                    Else
                        '=== Recupera le caratteristiche della faccia
                        cIZSurfaceFinish = cIZBodyFace.GetSurfaceFinish(lIDFace, True)
                        ' Uses transparency 100 and last argument 0, the same values
                        ' UpdateColorStatus passes for a configured color.
                        Utils.SetSurfaceFinish(cIZSurfaceFinish, strTexture, 100, 0)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clears the face to neutral grey first. With bState True it then reapplies the bordered or
    ''' unbordered look according to IsActive; with False the face stays grey.
    ''' </summary>
    Public Sub UpdateDisplayTexture(ByVal bState As Boolean)
        '=== Rimuove il colore e la texture associata da eventuale bordo presente
        ResetColorStatus()
        If bState Then
            UpdateColorStatus(m_bIsActive)
        Else

        End If
    End Sub
    ''' <summary>
    ''' Paints the bound face with a fixed color and no texture, after the same face-existence check
    ''' as SetBorderColor.
    ''' </summary>
    Public Sub SetColorLatoAppoggio()
        Dim cIZPart As IZPart = Nothing
        Dim cIZBodyFace As IZBodyFace
        Dim cIZBodyEdge As IZBodyEdge
        Dim cIZBody As IZBody
        Dim lIDFace As Long
        Dim vIDBodyFaces As Object
        Dim cIZSurfaceFinish As ZSurfaceFinish

        If m_lBodyFace > 0 Then
            If m_cPanel IsNot Nothing Then
                cIZPart = CType(m_cPanel.PanelIZElement, IZPart)
            End If
            If m_cGPanel IsNot Nothing Then
                cIZPart = CType(m_cGPanel.PanelIZElement, IZPart)
            End If

            If Not cIZPart Is Nothing Then
                cIZBody = cIZPart.GetBody(True)
                cIZBodyFace = cIZBody
                cIZBodyEdge = cIZBody
                lIDFace = 0
                vIDBodyFaces = cIZBody.GetFaceIds
                For i = 0 To UBound(vIDBodyFaces)
                    If vIDBodyFaces(i) = m_lBodyFace Then
                        lIDFace = m_lBodyFace
                    End If
                Next
                ' The texture is removed first so the plain color shows. VB's RGB packs red into
                ' the low byte, so RGB(50, 255, 50) is 50 + 255·256 + 50·65536.
                If lIDFace <> 0 Then
                    '=== Recupera le caratteristiche della faccia
                    cIZSurfaceFinish = cIZBodyFace.GetSurfaceFinish(lIDFace, True)
                    '=== Elimina la texture
                    cIZSurfaceFinish.RemoveTexture()
                    '=== Setta colore
                    cIZSurfaceFinish.Color = RGB(50, 255, 50)
                    cIZSurfaceFinish.Transparency = 1
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Applies the bordered look when bState is True and the unbordered look otherwise. Utils
    ''' decides the look: an empty answer copies the part's own surface finish onto the face.
    ''' </summary>
    Private Sub UpdateColorStatus(ByVal bState As Boolean)
        Dim cIZPart As IZPart = Nothing
        Dim cIZBodyFace As IZBodyFace
        Dim cIZBodyEdge As IZBodyEdge
        Dim cIZBody As IZBody
        Dim lIDFace As Long
        Dim vIDBodyFaces As Object

        '=== Check ID faccia
        If m_lBodyFace > 0 Then
            If m_cPanel IsNot Nothing Then
                cIZPart = CType(m_cPanel.PanelIZElement, IZPart)
            End If
            If m_cGPanel IsNot Nothing Then
                cIZPart = CType(m_cGPanel.PanelIZElement, IZPart)
            End If

            If Not cIZPart Is Nothing Then
                cIZBody = cIZPart.GetBody(True)
                cIZBodyFace = cIZBody
                cIZBodyEdge = cIZBody
                lIDFace = 0
                vIDBodyFaces = cIZBody.GetFaceIds
                For i = 0 To UBound(vIDBodyFaces)
                    If vIDBodyFaces(i) = m_lBodyFace Then
                        lIDFace = m_lBodyFace
                    End If
                Next
                If lIDFace <> 0 Then
                    ' Fills in missing defaults on this object itself. SetBorderInformation writes
                    ' its attributes before calling this, so these defaults reach the attribute
                    ' set only on the next save.
                    If m_strTexture = "" Then
                        m_strTexture = "255, 0, 0"
                        m_iTransparency = 100
                    End If
                    If bState Then
                        '=== Recupera le caratteristiche della faccia
                        Dim oVIZSurfaceFinish As ZSurfaceFinish
                        Dim oTmpVIZSurfaceFinish As ZSurfaceFinish

                        oVIZSurfaceFinish = cIZBodyFace.GetSurfaceFinish(lIDFace, True)

                        ' Three-way choice. "" copies the part finish, "Library" applies this
                        ' border's own texture and transparency, and any other string is applied
                        ' as given with transparency 100.
                        Dim sColorExt As String = Utils.GetColorOfBorderedEdges()
                        If sColorExt = "" Then
                            '=== Prendo il grezzo del pannello
                            oTmpVIZSurfaceFinish = cIZPart.SurfaceFinish
                            oVIZSurfaceFinish.Copy(oTmpVIZSurfaceFinish)
                        Else

                            If sColorExt = "Library" Then
                                Utils.SetSurfaceFinish(oVIZSurfaceFinish, m_strTexture, m_iTransparency, 0)
                            Else
                                Utils.SetSurfaceFinish(oVIZSurfaceFinish, sColorExt, 100, 0)
                            End If
                        End If
                    Else

                        ' Any failure in the unbordered branch is swallowed, so the face keeps its
                        ' previous finish.
                        Try
                            '*** Imposto wool come le altre facce
                            Dim oVIZSurfaceFinish As ZSurfaceFinish
                            Dim oTmpVIZSurfaceFinish As ZSurfaceFinish

                            ' Reads the finish with False here; only the bordered branch passes
                            ' True.
                            oVIZSurfaceFinish = cIZBodyFace.GetSurfaceFinish(lIDFace, False)
                            Dim sColorInt As String = Utils.GetColorOfNoBorderedEdges()

                            If sColorInt = "" Then
                                '=== Prendo il grezzo del pannello
                                oTmpVIZSurfaceFinish = cIZPart.SurfaceFinish
                                oVIZSurfaceFinish.Copy(oTmpVIZSurfaceFinish)
                            Else
                                Utils.SetSurfaceFinish(oVIZSurfaceFinish, sColorInt, 100, 0)
                            End If
                        Catch ex As Exception

                        End Try

                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Attaches a reference image decal to a surface finish and orients it by border ID, using the
    ''' panel sizes dblH and dblL to center it.
    ''' </summary>
    Private Sub SetDecal(ByVal cZSurfFinish As ZSurfaceFinish, ByVal dblH As Double, ByVal dblL As Double)
        Dim cIZDecal As IZDecal = Nothing
        Try
            cIZDecal = cZSurfFinish.Decal
        Catch ex As Exception

        End Try
        '=== Creo il decal
        If cIZDecal Is Nothing Then
            ' A decal is created only when the finish has none or reading it failed. A creation
            ' failure leaves cIZDecal Nothing, and the method then does nothing more.
            Try
                Dim strImage As String

                ' The image path is built from the application folder, so the Images folder must
                ' sit next to it.
                strImage = Utils.GetAppFolder() + "\Images\FaceRef.png"
                cIZDecal = cZSurfFinish.CreateDecal(strImage)
            Catch ex As Exception

            End Try
        End If

        If Not cIZDecal Is Nothing Then
            Try
                Dim cZProject As IZProjection
                Dim dUp(2) As Double

                cZProject = cIZDecal.Projection
                ' The projection type is set for every ID. Only IDs 1 to 4 also receive a slide
                ' direction, an up vector, scaling and an offset.
                cZProject.Type = eZProjectionType.Z_PROJECT_SLIDE

                ' Each case pairs a slide direction with an up vector. The sizes appear to be in
                ' thousandths of the offset unit: dblH = 720 gives a second offset of 720 / 1000 /
                ' 2 = 0.36.
                Select Case m_iBorderID
                    Case 1 ' FRONT
                        dUp(0) = 0
                        dUp(1) = 0
                        dUp(2) = 1
                        cZProject.SlideDirection = dUp

                        dUp(0) = 0
                        dUp(1) = 1
                        dUp(2) = 0
                        cZProject.Up = dUp
                        cZProject.SetScaling(0.025, 0.025)
                        cZProject.SetOffset(-0.025, (dblH / 1000) / 2)
                    Case 2 ' RIGHT
                        dUp(0) = 0
                        dUp(1) = -1
                        dUp(2) = 0
                        cZProject.SlideDirection = dUp

                        dUp(0) = 0
                        dUp(1) = 0
                        dUp(2) = 1
                        cZProject.Up = dUp
                        cZProject.SetScaling(0.025, 0.025)
                        ' The side cases (2 and 4) center on dblL instead of dblH. Only cases 1
                        ' and 2 shift the first offset by -0.025.
                        cZProject.SetOffset(-0.025, (dblL / 1000) / 2)
                    Case 3 ' BACK
                        dUp(0) = 0
                        dUp(1) = 0
                        dUp(2) = -1
                        cZProject.SlideDirection = dUp

                        dUp(0) = 0
                        dUp(1) = 1
                        dUp(2) = 0
                        cZProject.Up = dUp
                        cZProject.SetScaling(0.025, 0.025)
                        cZProject.SetOffset(0, (dblH / 1000) / 2)
                    Case 4 ' LEFT
                        dUp(0) = 0
                        dUp(1) = 1
                        dUp(2) = 0
                        cZProject.SlideDirection = dUp

                        dUp(0) = 0
                        dUp(1) = 0
                        dUp(2) = 1
                        cZProject.Up = dUp
                        cZProject.SetScaling(0.025, 0.025)
                        cZProject.SetOffset(0, (dblL / 1000) / 2)
                End Select

            Catch ex As Exception

            End Try
        Else

        End If
    End Sub
    ''' <summary>
    ''' Returns the bound face to a neutral state by removing its texture and setting grey RGB(202,
    ''' 202, 202) with transparency 1. It runs only when the face ID is still on the body.
    ''' </summary>
    Private Sub ResetColorStatus()

        Dim cIZPart As IZPart = Nothing
        Dim cIZBodyFace As IZBodyFace
        Dim cIZBodyEdge As IZBodyEdge
        Dim cIZBody As IZBody
        Dim lIDFace As Long
        Dim vIDBodyFaces As Object
        Dim cIZSurfaceFinish As ZSurfaceFinish

        If m_lBodyFace > 0 Then
            If m_cPanel IsNot Nothing Then
                cIZPart = CType(m_cPanel.PanelIZElement, IZPart)
            End If
            If m_cGPanel IsNot Nothing Then
                cIZPart = CType(m_cGPanel.PanelIZElement, IZPart)
            End If

                If cIZPart IsNot Nothing Then
                    cIZBody = cIZPart.GetBody(True)
                    cIZBodyFace = cIZBody
                    cIZBodyEdge = cIZBody
                    lIDFace = 0
                    vIDBodyFaces = cIZBody.GetFaceIds
                    For i = 0 To UBound(vIDBodyFaces)
                        If vIDBodyFaces(i) = m_lBodyFace Then
                            lIDFace = m_lBodyFace
                        End If
                    Next
                    If lIDFace <> 0 Then
                        '=== Recupera le caratteristiche della faccia
                        cIZSurfaceFinish = cIZBodyFace.GetSurfaceFinish(lIDFace, True)
                        cIZSurfaceFinish.RemoveTexture()
                        cIZSurfaceFinish.Color = RGB(202, 202, 202)
                        cIZSurfaceFinish.Transparency = 1

                    End If
                End If
        End If
    End Sub
    ''' <summary>
    ''' Saves every setting to the "Border_N" attribute set, recolors the face, updates the owning
    ''' Pannello's shape, and refreshes the custom properties. All errors are swallowed.
    ''' </summary>
    Public Sub SetBorderInformation()
        Dim cIZAttributeMgr As IZAttributeMgr
        Dim cIZAttributeSet As IZAttributeSet = Nothing
        Dim cIZElement As IZElement = Nothing
        Dim sCoordPosizNoda As String

        If m_cPanel IsNot Nothing Then
            cIZElement = m_cPanel.PanelIZElement
        End If
        If m_cGPanel IsNot Nothing Then
            cIZElement = m_cGPanel.PanelIZElement
        End If
        If cIZElement Is Nothing Then
            Exit Sub
        End If

        Try
            If Not cIZElement Is Nothing Then
                cIZAttributeMgr = cIZElement.AttributeMgr
                cIZAttributeSet = Nothing
                Try
                    ' Any error from the lookup is ignored and treated as if no set exists.
                    cIZAttributeSet = cIZAttributeMgr.GetAttributeSet("Border_" & m_iBorderID)
                Catch ex As Exception

                End Try
                If Not cIZAttributeSet Is Nothing Then
                    cIZAttributeSet = Nothing
                    ' The set is removed and created again rather than edited, so a key not
                    ' written below cannot linger from an earlier save.
                    cIZAttributeMgr.RemoveAttributeSet("Border_" & m_iBorderID)
                End If
                cIZAttributeSet = cIZAttributeMgr.CreateAttributeSet("Border_" & m_iBorderID)
                If Not cIZAttributeSet Is Nothing Then

                    cIZAttributeSet.Add("IDFaceIndex", m_lBodyFace, False)
                    cIZAttributeSet.Add("IDEdgeIndex", m_lBodyEdge, False)
                    cIZAttributeSet.Add("IsActive", m_bIsActive, False)
                    cIZAttributeSet.Add("Texture", m_strTexture, False)
                    cIZAttributeSet.Add("Transparency", m_iTransparency, False)
                    cIZAttributeSet.Add("IsInAddiction", m_bIsInAddition, False)
                    cIZAttributeSet.Add("BorderID", m_iBorderID, False)
                    cIZAttributeSet.Add("UnitOfMeasure", m_iUnitOfMeasure, False)
                    cIZAttributeSet.Add("MaterialCategory", m_strCatMaterial, False)
                    cIZAttributeSet.Add("Material", m_strMateriale, False)
                    cIZAttributeSet.Add("MaterialType", m_strMaterialType, False)
                    cIZAttributeSet.Add("Thickness", m_dblThickness, False)
                    cIZAttributeSet.Add("OptOveridimL", m_iIDOverDimL, False)
                    cIZAttributeSet.Add("OptOveridimH", m_iIDOverDimH, False)
                    cIZAttributeSet.Add("OptOveridimS", m_iIDOverDimS, False)
                    cIZAttributeSet.Add("OveridimL", m_strOverDimL, False)
                    cIZAttributeSet.Add("OveridimH", m_strOverDimH, False)
                    cIZAttributeSet.Add("OveridimS", m_strOverDimS, False)
                    cIZAttributeSet.Add("Discard", m_dDiscard, False)
                    cIZAttributeSet.Add("Order", m_iOrder, False)
                    cIZAttributeSet.Add("UnitPrice", m_dUnitPrice, False)
                    cIZAttributeSet.Add("StartPlaceMode", m_iStartPlaceMode, False)
                    cIZAttributeSet.Add("EndPlaceMode", m_iEndPlaceMode, False)

                    ' Each entry is followed by ";": {"A", "B"} is saved as "A;B;". The loader
                    ' drops the empty piece after the last separator.
                    Dim sTreatments As String = ""

                    If Not m_strTreatments Is Nothing Then
                        For i = 0 To m_strTreatments.Length - 1
                            sTreatments = sTreatments & m_strTreatments(i) & ";"
                        Next
                    End If
                    cIZAttributeSet.Add("Treatments", sTreatments, False)

                    ' Saved as "X ; Y ; Z". Number-to-string conversion follows the current
                    ' culture, which is why the loader turns "," into "." before calling Val.
                    sCoordPosizNoda = m_cVecNormal.X & " ; " & m_cVecNormal.Y & " ; " & m_cVecNormal.Z
                    cIZAttributeSet.Add("NormalVector", sCoordPosizNoda, False)

                    sCoordPosizNoda = m_cVecFaceNormal.X & " ; " & m_cVecFaceNormal.Y & " ; " & m_cVecFaceNormal.Z
                    cIZAttributeSet.Add("FaceNormalVector", sCoordPosizNoda, False)

                    cIZAttributeSet.Add("PositionNode", m_strPositionNote, False)

                    ' Runs after all attributes are added. Any defaults it fills in are therefore
                    ' not part of this save.
                    UpdateColorStatus(m_bIsActive)
                    ' This goes through m_cPanel and is skipped for a Generic panel.
                    ' SetCustomDataBorders runs only if this call succeeds.
                    If m_cPanel IsNot Nothing Then m_cPanel.IShapePanel.update()
                    ' Custom properties are written last, after the shape update.
                    SetCustomDataBorders()
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Price is UnitPrice × quantity, and 0 when the border is inactive or the quantity cannot be
    ''' computed. For example, 0.6732 m at 2.5 per unit gives 1.683.
    ''' </summary>
    Public Function GetBorderPrice() As Double
        Dim iUM As Integer
        Dim dQty As Double
        Dim dTotal As Double = 0

        If m_bIsActive Then
            If getQuantity(iUM, dQty) Then
                dTotal = m_dUnitPrice * dQty
            End If
        End If
        GetBorderPrice = dTotal
    End Function
    ''' <summary>
    ''' Converts the measured cut length and band height into a quantity in the border's unit, plus
    ''' waste. It returns False when measuring fails or the unit is unknown; iUM is always set to
    ''' the stored unit.
    ''' </summary>
    Public Function getQuantity(ByRef iUM As Integer, ByRef dQty As Double) As Boolean
        Dim dMisuraSez As Double
        Dim dAltezza As Double
        Dim dArea As Double

        iUM = m_iUnitOfMeasure

        If m_bIsActive Then
            If getMisuraSezionataOfBorder(dMisuraSez, dAltezza) Then
                Select Case m_iUnitOfMeasure
                    Case 0  ' numero
                        dQty = 1
                        getQuantity = True
                    Case 1  ' metro lineare
                        ' Linear metres: dL = 612 with a 10% discard gives 0.612 + 0.0612 =
                        ' 0.6732.
                        dMisuraSez = dMisuraSez / 1000
                        dQty = dMisuraSez + (dMisuraSez * m_dDiscard / 100)
                        getQuantity = True
                    Case 2  ' metro quadrato
                        ' Square metres: 612 × 20 / 1000² = 0.01224, and with 10% discard
                        ' 0.013464.
                        dArea = (dMisuraSez * dAltezza) / 1000 ^ 2
                        dQty = dArea + (dArea * m_dDiscard / 100)
                        getQuantity = True
                    ' For an unknown unit, dQty keeps the caller's value.
                    Case Else
                        getQuantity = False
                End Select
            Else
                getQuantity = False
            End If
        Else
            ' An inactive border reports success with quantity 0, so GetBorderPrice stays 0
            ' without an error.
            dQty = 0
            getQuantity = True
        End If
    End Function
    ''' <summary>
    ''' Gives the length to cut (dL) and the band height (dS), each with its oversize allowance. The
    ''' allowance expressions are evaluated with the H, L and S of the owning panel.
    ''' </summary>
    Public Function getMisuraSezionataOfBorder(ByRef dL As Double, ByRef dS As Double) As Boolean
        ' Declared as Object so H, L and S are resolved at run time on either panel type. With no
        ' panel bound, that access throws and the Catch returns False.
        Dim oPanel As Object = m_cPanel
        If m_cGPanel IsNot Nothing Then oPanel = m_cGPanel
        If m_bIsActive Then
            Try
                ' Any option other than 0, 1 or 2 leaves dL as the caller passed it.
                Select Case m_iIDOverDimL
                    Case 0
                        '=== Calcola la lunghezza del bordo
                        dL = calcLenOfEdge(m_lBodyEdge)

                        '=== Calcola la quantità a metri lineari
                        dL = dL + Utils.EvaluateExpression(m_strOverDimL, oPanel.H, dL, oPanel.S)

                    ' Percentage form: with an edge of 600 and an expression that evaluates to 2,
                    ' dL = 600 + 600·2/100 = 612.
                    Case 1
                        '=== Calcola la lunghezza del bordo
                        dL = calcLenOfEdge(m_lBodyEdge)

                        '=== Calcola la lunghezza del bordo
                        dL = dL + ((dL * Utils.EvaluateExpression(m_strOverDimL, oPanel.H, dL, oPanel.S)) / 100)

                    ' Same as option 0, except the expression receives the panel L instead of the
                    ' measured edge length.
                    Case 2
                        '=== Calcola la lunghezza del bordo
                        dL = calcLenOfEdge(m_lBodyEdge)

                        '=== Calcola la quantità a metri lineari
                        dL = dL + Utils.EvaluateExpression(m_strOverDimL, oPanel.H, oPanel.L, oPanel.S)
                End Select
                ' The band height starts from the panel thickness S. With S = 18 and an expression
                ' of 2, options 0 and 2 give 20, and option 1 gives 18 + 18·2/100 = 18.36.
                Select Case m_iIDOverDimS
                    Case 0
                        '=== Calcola la lunghezza del bordo
                        dS = calcLenOfEdge(m_lBodyEdge)

                        '=== Calcola la quantità a metri lineari
                        dS = oPanel.S + Utils.EvaluateExpression(m_strOverDimS, oPanel.H, dL, oPanel.S)

                    Case 1
                        '=== Calcola la lunghezza del bordo
                        dS = calcLenOfEdge(m_lBodyEdge)

                        '=== Calcola la lunghezza del bordo
                        dS = oPanel.S + ((oPanel.S * Utils.EvaluateExpression(m_strOverDimS, oPanel.H, dL, oPanel.S)) / 100)

                    Case 2
                        '=== Calcola la lunghezza del bordo
                        dS = calcLenOfEdge(m_lBodyEdge)

                        '=== Calcola la quantità a metri lineari
                        dS = oPanel.S + Utils.EvaluateExpression(m_strOverDimS, oPanel.H, dL, oPanel.S)
                End Select
            Catch ex As Exception
                ' Any failure, such as a missing panel, an unreadable edge or a bad expression,
                ' returns False. The outputs may then be partly written.
                getMisuraSezionataOfBorder = False
                Exit Function
            End Try
        Else
            ' Inactive borders succeed with zero measures.
            dL = 0
            dS = 0
        End If
        getMisuraSezionataOfBorder = True

    End Function
    ''' <summary>
    ''' Measures an edge of the panel body in the ×1000 scale of getEdgePoint. Lines use the chord;
    ''' arcs, fillets and circles use a bulge derived from the midpoint. Any other curve type, a
    ''' missing part or an ID of 0 or less returns 0.
    ''' </summary>
    Private Function calcLenOfEdge(ByVal lIDEdge As Long) As Double
        Dim cIZPart As IZPart = Nothing
        Dim cIZBodyEdge As IZBodyEdge = Nothing

        Dim cVec3d1 As ICAOCommon.ICVector4d
        Dim cVec3d2 As ICAOCommon.ICVector4d
        Dim cVec3dC As ICAOCommon.ICVector4d
        Dim lBulge As Double

        '=== Check ID faccia
        If lIDEdge > 0 Then
            If m_cPanel IsNot Nothing Then
                cIZPart = CType(m_cPanel.PanelIZElement, IZPart)
            End If
            If m_cGPanel IsNot Nothing Then
                cIZPart = CType(m_cGPanel.PanelIZElement, IZPart)
            End If
            If Not cIZPart Is Nothing Then
                cIZBodyEdge = CType(cIZPart.GetBody(True), IZBodyEdge)

                ' For a straight edge the length is just the distance between the start and end
                ' points.
                If cIZBodyEdge.Curve3DType(lIDEdge) = eZCurve3DType.Z_CURVE3D_LINE Then
                    cVec3d1 = getEdgePoint(cIZBodyEdge, lIDEdge, 0, 0)
                    cVec3d2 = getEdgePoint(cIZBodyEdge, lIDEdge, 2, 0)
                    calcLenOfEdge = calcLenOfSegment(cVec3d1.X, cVec3d1.Y, cVec3d1.Z, cVec3d2.X, cVec3d2.Y, cVec3d2.Z)

                ElseIf (cIZBodyEdge.Curve3DType(lIDEdge) = eZCurve3DType.Z_CURVE3D_ARC Or cIZBodyEdge.Curve3DType(lIDEdge) = eZCurve3DType.Z_CURVE3D_FILLET Or cIZBodyEdge.Curve3DType(lIDEdge) = eZCurve3DType.Z_CURVE3D_CIRCLE) Then
                    cVec3d1 = getEdgePoint(cIZBodyEdge, lIDEdge, 0, 0)
                    cVec3d2 = getEdgePoint(cIZBodyEdge, lIDEdge, 2, 0)
                    cVec3dC = getEdgePoint(cIZBodyEdge, lIDEdge, 1, 0)
                    Dim adjacent As Double = Utils.GetPointDistance(cVec3d1.X, cVec3d1.Y, cVec3d1.Z, cVec3d2.X, cVec3d2.Y, cVec3d2.Z)
                    Dim hypotenuse As Double = Utils.GetPointDistance(cVec3d1.X, cVec3d1.Y, cVec3d1.Z, cVec3dC.X, cVec3dC.Y, cVec3dC.Z)
                    ' A zero chord means a closed circle. The midpoint then lies opposite the
                    ' start, so hypotenuse is the diameter and π·d is the circumference.
                    If adjacent = 0 Then Return Math.PI * hypotenuse
                    ' Right triangle with the half chord: the height of the midpoint above the
                    ' chord. Semicircle of radius 10: chord 20, hypotenuse √200, opposite √(200 −
                    ' 100) = 10.
                    Dim opposite As Double = Math.Sqrt(hypotenuse * hypotenuse - ((adjacent / 2) * (adjacent / 2)))

                    ' Semicircle example: 10 / 20 = 0.5.
                    lBulge = opposite / adjacent

                    ' The sign is flipped for counter-clockwise points. calcLenOfArc takes the
                    ' absolute radius, so the length comes out positive either way.
                    If ArePointsClockwise(cVec3d1, cVec3dC, cVec3d2) = False Then lBulge = -lBulge

                    calcLenOfEdge = calcLenOfArc(cVec3d1.X, cVec3d1.Y, cVec3d1.Z, cVec3d2.X, cVec3d2.Y, cVec3d2.Z, lBulge)
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns the start (0), mid (1) or any other index for the end point of an edge, with
    ''' coordinates multiplied by 1000. A nonzero offset moves the point along the edge tangent
    ''' there.
    ''' </summary>
    Private Function getEdgePoint(ByVal cIZBodyEdge As IZBodyEdge, ByVal lEdgeID As Long, ByVal iPoint As Integer, ByVal dOffset As Double) As ICAOCommon.ICVector4d
        Dim cMathPointBegin As ZMathPoint = Nothing
        Dim cMathVectorBegin As ZMathVector = Nothing
        Dim oStartInternPoint As ICAOCommon.ICVector4d = New ICAOCommon.ICVector4d
        Dim oEndInternPoint As ICAOCommon.ICVector4d = New ICAOCommon.ICVector4d

        If iPoint = 0 Then
            cIZBodyEdge.GetEdgeStartInfo(lEdgeID, cMathPointBegin, cMathVectorBegin)
            ' Only the position is scaled by 1000; the tangent vector used for the offset is not.
            oStartInternPoint.SetPosition(cMathPointBegin.X * 1000, cMathPointBegin.Y * 1000, cMathPointBegin.Z * 1000)
            If dOffset = 0 Then
                Return oStartInternPoint
            Else
                oEndInternPoint.SetPosition(cMathVectorBegin.X, cMathVectorBegin.Y, cMathVectorBegin.Z)
                oStartInternPoint.MoveAlongVector(oEndInternPoint, dOffset)
                Return oStartInternPoint
            End If
        ElseIf iPoint = 1 Then
            cIZBodyEdge.GetEdgeMidInfo(lEdgeID, cMathPointBegin, cMathVectorBegin)
            oStartInternPoint.SetPosition(cMathPointBegin.X * 1000, cMathPointBegin.Y * 1000, cMathPointBegin.Z * 1000)
            If dOffset = 0 Then
                Return oStartInternPoint
            Else
                oEndInternPoint.SetPosition(cMathVectorBegin.X, cMathVectorBegin.Y, cMathVectorBegin.Z)
                oStartInternPoint.MoveAlongVector(oEndInternPoint, dOffset)
                Return oStartInternPoint
            End If
        Else
            cIZBodyEdge.GetEdgeEndInfo(lEdgeID, cMathPointBegin, cMathVectorBegin)
            oStartInternPoint.SetPosition(cMathPointBegin.X * 1000, cMathPointBegin.Y * 1000, cMathPointBegin.Z * 1000)
            If dOffset = 0 Then
                Return oStartInternPoint
            Else
                oEndInternPoint.SetPosition(cMathVectorBegin.X, cMathVectorBegin.Y, cMathVectorBegin.Z)
                ' At the end point the step is negated, so a positive offset moves back along the
                ' end tangent.
                oStartInternPoint.MoveAlongVector(oEndInternPoint, -dOffset)
                Return oStartInternPoint
            End If
        End If
    End Function
    ''' <summary>
    ''' Plain 3D Euclidean distance between two points.
    ''' </summary>
    Private Function calcLenOfSegment(ByVal dx1 As Double, ByVal dy1 As Double, ByVal dz1 As Double, ByVal dx2 As Double, ByVal dy2 As Double, ByVal dz2 As Double) As Double
        Dim dblX As Double
        Dim dblY As Double
        Dim dblZ As Double
        Dim length As Double

        dblX = dx1 - dx2
        dblY = dy1 - dy2
        dblZ = dz1 - dz2

        ' calculate the length here...
        length = Math.Sqrt((dblX ^ 2) + (dblY ^ 2) + (dblZ ^ 2))

        Return length
    End Function
    ''' <summary>
    ''' Arc length from the chord endpoints and the bulge ratio (sagitta / chord). The radius is
    ''' chord·(b² + 0.25)/(2b), and the angle is 2·arcsin(half chord / radius). A bulge of 0 divides
    ''' by zero.
    ''' </summary>
    Private Function calcLenOfArc(ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double, ByVal Rapporto As Double) As Double

        '=== lunghezza della corda
        Dim Distanza As Double = Math.Sqrt(((x2 - x1) * (x2 - x1)) +
                                ((y2 - y1) * (y2 - y1)) +
                                ((z2 - z1) * (z2 - z1)))

        '=== Calc raggio arco
        Dim RaisQuadro As Double = Math.Sqrt((Rapporto * Rapporto) + 0.25)
        ' Semicircle: 20·(0.25 + 0.25)/(0.5·2) = 10.
        Dim RaggioArco As Double = Math.Abs(Distanza * (RaisQuadro * RaisQuadro) / (Rapporto * 2.0#))

        '=== Rapporto tra semilunghezza della corda e raggio dell'arco
        Dim SemiDistanza As Double = Distanza / 2 / RaggioArco
        ' atan(x / √(1 − x²)) equals arcsin(x). For the semicircle x = 20 / 2 / 10 = 1, the square
        ' root is 0 and the division gives +∞. Atan(∞) = π/2, so the doubled angle is 180°.
        Dim Angolo As Double = (Math.Atan(SemiDistanza / Math.Sqrt(-SemiDistanza * SemiDistanza + 1)))
        Angolo *= 2
        ' Converted to degrees and back in the return line: 10·π·180/180 = 31.416, the semicircle
        ' length π·10.
        Angolo = Angolo * 180 / Math.PI

        '=== 360° : Circonferenza  = Angolo   : ArcoCercato 
        Return RaggioArco * Math.PI * Angolo / 180.0#
    End Function
    ''' <summary>
    ''' Uses only X and Y: the 2D cross product of (p1 − p2) and (p3 − p2). Zero, meaning collinear
    ''' points, counts as clockwise.
    ''' </summary>
    Private Function ArePointsClockwise(ByVal cVec1 As ICAOCommon.ICVector4d, ByVal cVec2 As ICAOCommon.ICVector4d, ByVal cVec3 As ICAOCommon.ICVector4d) As Boolean
        Dim dblU1 As Double
        Dim dblU2 As Double
        Dim dblV1 As Double
        Dim dblV2 As Double
        Dim crossProduct As Double

        dblU1 = cVec1.X - cVec2.X
        dblV1 = cVec1.Y - cVec2.Y

        dblU2 = cVec3.X - cVec2.X
        dblV2 = cVec3.Y - cVec2.Y

        crossProduct = dblU1 * dblV2 - dblV1 * dblU2

        ' A negative cross product leaves the function at its default, False.
        If crossProduct >= 0 Then ArePointsClockwise = True
    End Function
    ''' <summary>
    ''' True only when the panel body reports a length for m_lBodyEdge without throwing. The length
    ''' itself is discarded, so this only checks that the edge ID is still valid.
    ''' </summary>
    Public Function CheckBorder() As Boolean
        Dim cIZElement As IZElement = Nothing
        Dim cIZPart As IZPart
        Dim cIZBodyEdge As IZBodyEdge
        Dim cIZBody As IZBody
        Dim objLenLato As Object

        '=== Check ID faccia
        CheckBorder = False
        If m_cPanel IsNot Nothing Then
            cIZElement = m_cPanel.PanelIZElement
        End If
        If m_cGPanel IsNot Nothing Then
            cIZElement = m_cGPanel.PanelIZElement
        End If

        If cIZElement Is Nothing Then Exit Function

        '=== Individua il Part.
        Try
            cIZPart = cIZElement
            cIZBody = cIZPart.GetBody(True)
            cIZBodyEdge = cIZBody
            objLenLato = cIZBodyEdge.EdgeLength(m_lBodyEdge)
            CheckBorder = True
        Catch ex As Exception
            CheckBorder = False
        End Try
    End Function
    ''' <summary>
    ''' Reads the "Border_N" attribute set into the fields. It returns True only when the set exists
    ''' and every value, including both normal strings, was read and converted.
    ''' </summary>
    Private Function GetBorderInformationFromElement() As Boolean
        Dim cIZAttributeMgr As IZAttributeMgr
        Dim cIZAttributeSet As IZAttributeSet
        Dim cIZElement As IZElement = Nothing
        Dim sCoordPosizNoda As String
        Dim aCoordPosizNoda() As String
        Dim sTempTrattamenti As String

        GetBorderInformationFromElement = False

        If m_cPanel IsNot Nothing Then
            cIZElement = m_cPanel.PanelIZElement
        End If
        If m_cGPanel IsNot Nothing Then
            cIZElement = m_cGPanel.PanelIZElement
        End If

        If cIZElement Is Nothing Then Exit Function

        Try
            If Not cIZElement Is Nothing Then
                cIZAttributeMgr = cIZElement.AttributeMgr
                cIZAttributeSet = cIZAttributeMgr.GetAttributeSet("Border_" & m_iBorderID)
                If Not cIZAttributeSet Is Nothing Then

                    ' GetAttrib returns "" for a missing key. Converting "" to a Long, Boolean or
                    ' Double throws, so the load stops there, keeps the fields already read, and
                    ' returns False.
                    m_lBodyFace = GetAttrib(cIZAttributeSet, "IDFaceIndex")
                    m_lBodyEdge = GetAttrib(cIZAttributeSet, "IDEdgeIndex")
                    m_bIsActive = GetAttrib(cIZAttributeSet, "IsActive")
                    m_strTexture = GetAttrib(cIZAttributeSet, "Texture")
                    m_iTransparency = GetAttrib(cIZAttributeSet, "Transparency")
                    m_bIsInAddition = GetAttrib(cIZAttributeSet, "IsInAddiction")
                    m_iUnitOfMeasure = GetAttrib(cIZAttributeSet, "UnitOfMeasure")
                    m_strCatMaterial = GetAttrib(cIZAttributeSet, "MaterialCategory")
                    m_strMateriale = GetAttrib(cIZAttributeSet, "Material")
                    m_strMaterialType = GetAttrib(cIZAttributeSet, "MaterialType")
                    m_dblThickness = GetAttrib(cIZAttributeSet, "Thickness")
                    m_iIDOverDimL = GetAttrib(cIZAttributeSet, "OptOveridimL")
                    m_iIDOverDimH = GetAttrib(cIZAttributeSet, "OptOveridimH")
                    m_iIDOverDimS = GetAttrib(cIZAttributeSet, "OptOveridimS")
                    m_strOverDimL = GetAttrib(cIZAttributeSet, "OveridimL")
                    m_strOverDimH = GetAttrib(cIZAttributeSet, "OveridimH")
                    m_strOverDimS = GetAttrib(cIZAttributeSet, "OveridimS")
                    m_dDiscard = GetAttrib(cIZAttributeSet, "Discard")
                    m_iOrder = GetAttrib(cIZAttributeSet, "Order")
                    m_dUnitPrice = GetAttrib(cIZAttributeSet, "UnitPrice")
                    m_iStartPlaceMode = GetAttrib(cIZAttributeSet, "StartPlaceMode")
                    m_iEndPlaceMode = GetAttrib(cIZAttributeSet, "EndPlaceMode")
                    ' The BorderID key written on save is not read back; the ID given to the
                    ' constructor is kept.
                    sTempTrattamenti = GetAttrib(cIZAttributeSet, "Treatments")
                    ' The writer ends every treatment with ";", so empty entries are dropped
                    ' from the split.
                    m_strTreatments = sTempTrattamenti.Split(New Char() {Chr(59)}, StringSplitOptions.RemoveEmptyEntries)

                    sCoordPosizNoda = GetAttrib(cIZAttributeSet, "NormalVector")
                    ' Splitting happens before "," becomes ".", so a comma decimal never clashes
                    ' with the ";" separator. Fewer than three parts throws and the load returns
                    ' False.
                    aCoordPosizNoda = Split(sCoordPosizNoda, ";")
                    ' Val ignores spaces and reads only "." decimals: " 0,5 " becomes " 0.5 ",
                    ' which gives 0.5.
                    m_cVecNormal.X = Val(aCoordPosizNoda(0).Replace(",", "."))
                    m_cVecNormal.Y = Val(aCoordPosizNoda(1).Replace(",", "."))
                    m_cVecNormal.Z = Val(aCoordPosizNoda(2).Replace(",", "."))

                    sCoordPosizNoda = GetAttrib(cIZAttributeSet, "FaceNormalVector")
                    aCoordPosizNoda = Split(sCoordPosizNoda, ";")
                    m_cVecFaceNormal.X = Val(aCoordPosizNoda(0).Replace(",", "."))
                    m_cVecFaceNormal.Y = Val(aCoordPosizNoda(1).Replace(",", "."))
                    m_cVecFaceNormal.Z = Val(aCoordPosizNoda(2).Replace(",", "."))

                    m_strPositionNote = GetAttrib(cIZAttributeSet, "PositionNode")

                    GetBorderInformationFromElement = True
                End If
            End If
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Returns the raw attribute value, or "" when the key is missing or the lookup throws. Callers
    ''' convert the result to the field's type.
    ''' </summary>
    Private Function GetAttrib(ByVal cIZAttrSet As IZAttributeSet, ByVal strName As String) As Object
        Dim cAttrib As IZAttribute
        GetAttrib = ""
        Try
            cAttrib = cIZAttrSet.Item(strName)
            If Not cAttrib Is Nothing Then
                GetAttrib = cAttrib.AttributeValue
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Writes the same attribute set as SetBorderInformation, then recolors and refreshes the
    ''' custom properties, but does not call the Pannello shape update.
    ''' </summary>
    Public Sub UpdateBorderInformations()
        Dim cIZAttributeMgr As IZAttributeMgr
        Dim cIZAttributeSet As IZAttributeSet = Nothing
        Dim cIZElement As IZElement = Nothing
        Dim sCoordPosizNoda As String

        If m_cPanel IsNot Nothing Then
            cIZElement = m_cPanel.PanelIZElement
        End If
        If m_cGPanel IsNot Nothing Then
            cIZElement = m_cGPanel.PanelIZElement
        End If
        If cIZElement Is Nothing Then
            Exit Sub
        End If

        Try
            If Not cIZElement Is Nothing Then
                cIZAttributeMgr = cIZElement.AttributeMgr
                cIZAttributeSet = Nothing
                Try
                    cIZAttributeSet = cIZAttributeMgr.GetAttributeSet("Border_" & m_iBorderID)
                Catch ex As Exception

                End Try
                If Not cIZAttributeSet Is Nothing Then
                    cIZAttributeSet = Nothing
                    cIZAttributeMgr.RemoveAttributeSet("Border_" & m_iBorderID)
                End If
                cIZAttributeSet = cIZAttributeMgr.CreateAttributeSet("Border_" & m_iBorderID)
                If Not cIZAttributeSet Is Nothing Then

                    cIZAttributeSet.Add("IDFaceIndex", m_lBodyFace, False)
                    cIZAttributeSet.Add("IDEdgeIndex", m_lBodyEdge, False)
                    cIZAttributeSet.Add("IsActive", m_bIsActive, False)
                    cIZAttributeSet.Add("Texture", m_strTexture, False)
                    cIZAttributeSet.Add("Transparency", m_iTransparency, False)
                    cIZAttributeSet.Add("IsInAddiction", m_bIsInAddition, False)
                    cIZAttributeSet.Add("BorderID", m_iBorderID, False)
                    cIZAttributeSet.Add("UnitOfMeasure", m_iUnitOfMeasure, False)
                    cIZAttributeSet.Add("MaterialCategory", m_strCatMaterial, False)
                    cIZAttributeSet.Add("Material", m_strMateriale, False)
                    cIZAttributeSet.Add("MaterialType", m_strMaterialType, False)
                    cIZAttributeSet.Add("Thickness", m_dblThickness, False)
                    cIZAttributeSet.Add("OptOveridimL", m_iIDOverDimL, False)
                    cIZAttributeSet.Add("OptOveridimH", m_iIDOverDimH, False)
                    cIZAttributeSet.Add("OptOveridimS", m_iIDOverDimS, False)
                    cIZAttributeSet.Add("OveridimL", m_strOverDimL, False)
                    cIZAttributeSet.Add("OveridimH", m_strOverDimH, False)
                    cIZAttributeSet.Add("OveridimS", m_strOverDimS, False)
                    cIZAttributeSet.Add("Discard", m_dDiscard, False)
                    cIZAttributeSet.Add("Order", m_iOrder, False)
                    cIZAttributeSet.Add("UnitPrice", m_dUnitPrice, False)
                    cIZAttributeSet.Add("StartPlaceMode", m_iStartPlaceMode, False)
                    cIZAttributeSet.Add("EndPlaceMode", m_iEndPlaceMode, False)

                    Dim sTreatments As String = ""

                    If Not m_strTreatments Is Nothing Then
                        For i = 0 To m_strTreatments.Length - 1
                            sTreatments = sTreatments & m_strTreatments(i) & ";"
                        Next
                    End If
                    cIZAttributeSet.Add("Treatments", sTreatments, False)

                    sCoordPosizNoda = m_cVecNormal.X & " ; " & m_cVecNormal.Y & " ; " & m_cVecNormal.Z
                    cIZAttributeSet.Add("NormalVector", sCoordPosizNoda, False)

                    sCoordPosizNoda = m_cVecFaceNormal.X & " ; " & m_cVecFaceNormal.Y & " ; " & m_cVecFaceNormal.Z
                    cIZAttributeSet.Add("FaceNormalVector", sCoordPosizNoda, False)

                    cIZAttributeSet.Add("PositionNode", m_strPositionNote, False)

                    ' As in SetBorderInformation, this runs after the attributes are written, so
                    ' defaults it sets are not saved in this pass.
                    UpdateColorStatus(m_bIsActive)
                    SetCustomDataBorders()
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Publishes the material type and thickness as custom properties of the panel element, named
    ''' with the border ID. Failures are swallowed.
    ''' </summary>
    Private Sub SetCustomDataBorders()
        Try
            Dim cIZElement As IZElement = Nothing

            If m_cPanel IsNot Nothing Then
                cIZElement = m_cPanel.PanelIZElement
            End If
            If m_cGPanel IsNot Nothing Then
                cIZElement = m_cGPanel.PanelIZElement
            End If
            If cIZElement Is Nothing Then
                Exit Sub
            End If

            Dim cICustomPropMgr As IZCustomPropMgr = cIZElement.CustomPropMgr(True)

            If m_bIsActive Then
                ' With ID 2 the keys are "Border2" and "BorderTh2". They are set again on every
                ' save, so they follow the current active state.
                cICustomPropMgr.AddCustomProp("Border" & CStr(m_iBorderID), m_strMaterialType, True)
                cICustomPropMgr.AddCustomProp("BorderTh" & CStr(m_iBorderID), m_dblThickness, True)
            Else
                ' Inactive borders keep both keys but store "_", so readers always find the
                ' properties.
                cICustomPropMgr.AddCustomProp("Border" & CStr(m_iBorderID), "_", True)
                cICustomPropMgr.AddCustomProp("BorderTh" & CStr(m_iBorderID), "_", True)
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
