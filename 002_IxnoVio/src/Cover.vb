' Models one cover applied to a single face of a panel part in an IronCAD scene, owned either by a
' Pannello or by a Generic item, with the Generic taking over when both are set. The constructors
' load the cover's state from an attribute set named "Cover_" plus the cover ID on the owner's
' element, and SetCoverInformation or UpdateCoverInformation write it back, repaint the face and
' refresh numbered custom properties. Setting GrainDirection rotates the face texture at once,
' while setting Thickness or MaterialType triggers a DataUtils lookup on this instance. Sizes come
' from the owner's H and L adjusted by overdimension expressions. They are turned into a quantity
' according to the unit of measure, and the price is that quantity times the unit price.
Imports ICAOCommon
Imports interop.ICApiIronCAD
Public Class Cover
    'variabili dati modulo cover
    Private m_iCoverID As Integer 'id della copertura
    ''' <summary>
    ''' Category and material together form the lookup path used by the Thickness and MaterialType
    ''' setters.
    ''' </summary>
    Private m_strCatMaterial As String 'categoria del materiale della copertura
    Private m_strMateriale As String 'materiale della copertura
    Private m_strMaterialType As String 'tipo di materiale della copertura
    Private m_strPositionNote As String 'stringa che rappresentale note posizionali sulla copertura
    Private m_strTreatments() As String 'trattamenti associati alla copertura
    Private m_dblThickness As Double 'spessore della copertura
    ''' <summary>
    ''' Must be a positive face id that is still present on the owner's body; at zero or below,
    ''' every method that paints or rotates the face returns without doing anything.
    ''' </summary>
    Private m_lBodyFace As Long 'codice della faccia del pannello su cui è applicata la copertura 
    Private m_strTexture As String 'stringa associata alla texture del pannello
    Private m_iTransparency As Integer 'trasparenza associata alla superficie del pannello
    ''' <summary>
    ''' Selects the quantity formula in getQuantity; any value other than 0, 1 or 2 makes the
    ''' quantity lookup fail and the price come out as zero.
    ''' </summary>
    Private m_iUnitOfMeasure As Integer 'unita di misura con cui viene quotato il prodotto
    Private m_dUnitPrice As Double 'prezzo unitario associato alla copertura
    ''' <summary>
    ''' Percentage added on top of the length or area quantity, e.g. 5 raises 1.2 to 1.26; it is not
    ''' applied when the unit is pieces.
    ''' </summary>
    Private m_dDiscard As Double 'percentuale di scarto associata agli elementi di copertura
    ''' <summary>
    ''' The value 2 turns the face texture by 90 degrees; any other value leaves it unrotated.
    ''' </summary>
    Private m_iSensoVena As Integer 'senso della vena
    ''' <summary>
    ''' Saved as the text "X ; Y ; Z" and parsed back on load; within this class it is used only for
    ''' that round trip.
    ''' </summary>
    Private m_cVecFaceNormal As ICVector4d
    ''' <summary>
    ''' Overdimension options for height, length and thickness: 0 adds the evaluated expression to
    ''' the size, 1 adds it as a percentage of the size, and 2 adds it like 0 but evaluates the
    ''' height expression against the curved length when there is one.
    ''' </summary>
    Private m_iIDOverDimH As Integer
    Private m_iIDOverDimL As Integer
    Private m_iIDOverDimS As Integer
    ''' <summary>
    ''' Overdimension expressions, evaluated by Utils.EvaluateExpression with the owner's H and L
    ''' and this cover's thickness as inputs.
    ''' </summary>
    Private m_strOverDimH As String
    Private m_strOverDimL As String
    Private m_strOverDimS As String

    ''' <summary>
    ''' An inactive cover costs nothing, measures zero and shows the part's finish instead of its
    ''' own.
    ''' </summary>
    Private m_bIsActive As Boolean 'membro di copertura attivo
    Private m_bIsInAddition As Boolean 'membro di copertura aggiuntivo
    ''' <summary>
    ''' Only one owner is expected; when both are set, each method uses the element of m_cGPanel
    ''' because it is assigned second.
    ''' </summary>
    Private m_cPanel As Pannello 'riferimento pannello
    Private m_cGPanel As Generic 'lato articoli generici

    ''' <summary>
    ''' Builds an empty, inactive cover without an owner; nothing is read from the model.
    ''' </summary>
    Public Sub New()
        m_bIsActive = False
        m_cVecFaceNormal = New ICVector4d
    End Sub

    ''' <summary>
    ''' Links the cover to a panel and loads its saved state; the ID must be set before the load
    ''' because it names the attribute set that is read. If no set exists, the fields keep their
    ''' defaults.
    ''' </summary>
    Public Sub New(ByVal cPanel As Pannello, ByVal iID As Integer)
        m_cPanel = cPanel
        m_iCoverID = iID
        m_bIsActive = False
        m_cVecFaceNormal = New ICVector4d
        GetCoverInformationFromElement()
    End Sub

    ''' <summary>
    ''' Same as the panel constructor, but the data are read from the generic item's element.
    ''' </summary>
    Public Sub New(ByVal cPanel As Generic, ByVal iID As Integer)
        m_cGPanel = cPanel
        m_iCoverID = iID
        m_bIsActive = False
        m_cVecFaceNormal = New ICVector4d
        GetCoverInformationFromElement()
    End Sub
    ''' <summary>
    ''' imposta i valori di grain direction
    ''' </summary>
    Public Property GrainDirection() As Integer
        Get
            Return (Me.m_iSensoVena)
        End Get
        Set(ByVal value As Integer)
            ' Besides storing the value, rotates the current texture on the face right away: 2
            ' gives 90 degrees and anything else 0.
            Me.m_iSensoVena = value
            UpdateSensovenaTexture(Me.m_iSensoVena)
        End Set
    End Property
    ''' <summary>
    ''' Setting the owner neither loads nor saves anything; the attribute data follow whichever
    ''' owner is set when a save or paint method runs.
    ''' </summary>
    Public Property Panel() As Pannello
        Get
            Return (Me.m_cPanel)
        End Get
        Set(ByVal value As Pannello)
            Me.m_cPanel = value
        End Set
    End Property
    Public Property GPanel() As Generic
        Get
            Return (Me.m_cGPanel)
        End Get
        Set(ByVal value As Generic)
            Me.m_cGPanel = value
        End Set
    End Property

    ''' <summary>
    ''' Changing the ID changes which attribute set and which custom property numbers later saves
    ''' use; the set stored under the old ID is left in place.
    ''' </summary>
    Public Property CoverID() As Integer
        Get
            Return (Me.m_iCoverID)
        End Get
        Set(ByVal value As Integer)
            Me.m_iCoverID = value
        End Set
    End Property

    Public Property Thickness() As Double
        Get
            Return (Me.m_dblThickness)
        End Get
        Set(ByVal value As Double)
            ' The lookup path is "Category\Material", or only the material when the category is
            ' empty, e.g. "Wood\Oak" or "Oak", so category and material should be set before the
            ' thickness. This instance is passed so the lookup can work on it directly.
            Me.m_dblThickness = value
            Dim strPercorso As String
            strPercorso = Me.m_strCatMaterial
            If Not strPercorso = "" Then strPercorso = Me.m_strCatMaterial & "\"
            Call DataUtils.GetCoverPriceByThickness(Me.m_strCatMaterial, strPercorso & Me.m_strMateriale, Me)
        End Set
    End Property
    Public Property IsActive() As Boolean
        Get
            Return (Me.m_bIsActive)
        End Get
        Set(ByVal value As Boolean)
            Me.m_bIsActive = value
        End Set
    End Property

    Public Property IsInAddiction() As Boolean
        Get
            Return (Me.m_bIsInAddition)
        End Get
        Set(ByVal value As Boolean)
            Me.m_bIsInAddition = value
        End Set
    End Property

    Public Property FaceNormal() As ICVector4d
        Get
            Return (Me.m_cVecFaceNormal)
        End Get
        Set(ByVal value As ICVector4d)
            Me.m_cVecFaceNormal = value
        End Set
    End Property
    Public Property PositionNote() As String
        Get
            Return (Me.m_strPositionNote)
        End Get
        Set(ByVal value As String)
            Me.m_strPositionNote = value
        End Set
    End Property
    ''' <summary>
    ''' The array is stored by reference, so changes the caller later makes to it show up in the
    ''' next save.
    ''' </summary>
    Public Property Treatments() As String()
        Get
            Return (Me.m_strTreatments)
        End Get
        Set(ByVal value As String())
            Me.m_strTreatments = value
        End Set
    End Property
    Public Property MaterialCategory() As String
        Get
            Return (Me.m_strCatMaterial)
        End Get
        Set(ByVal value As String)
            Me.m_strCatMaterial = value
        End Set
    End Property
    Public Property Materiale() As String
        Get
            Return (Me.m_strMateriale)
        End Get
        Set(ByVal value As String)
            Me.m_strMateriale = value
        End Set
    End Property
    Public Property MaterialType() As String
        Get
            Return (Me.m_strMaterialType)
        End Get
        Set(ByVal value As String)
            ' Follows the same path rule as Thickness, but the lookup is by material type through
            ' DataUtils.GetCoverTextureByMaterialType.
            Me.m_strMaterialType = value
            Dim strPercorso As String
            strPercorso = Me.m_strCatMaterial
            If Not strPercorso = "" Then strPercorso = Me.m_strCatMaterial & "\"
            Call DataUtils.GetCoverTextureByMaterialType(Me.m_strCatMaterial, strPercorso & Me.m_strMateriale, Me)
        End Set
    End Property
    Public Property Texture() As String
        Get
            Return (Me.m_strTexture)
        End Get
        Set(ByVal value As String)
            Me.m_strTexture = value
        End Set
    End Property
    Public Property Transparency() As Integer
        Get
            Return (Me.m_iTransparency)
        End Get
        Set(ByVal value As Integer)
            Me.m_iTransparency = value
        End Set
    End Property
    Public Property UnitOfMeasure() As Integer
        Get
            Return (Me.m_iUnitOfMeasure)
        End Get
        Set(ByVal value As Integer)
            Me.m_iUnitOfMeasure = value
        End Set
    End Property

    Public Property UnitPrice() As Double
        Get
            Return (Me.m_dUnitPrice)
        End Get
        Set(ByVal value As Double)
            Me.m_dUnitPrice = value
        End Set
    End Property
    Public Property Discard() As Double
        Get
            Return (Me.m_dDiscard)
        End Get
        Set(ByVal value As Double)
            Me.m_dDiscard = value
        End Set
    End Property

    Public Property OverdimOptionH() As Integer
        Get
            Return (Me.m_iIDOverDimH)
        End Get
        Set(ByVal value As Integer)
            Me.m_iIDOverDimH = value
        End Set
    End Property

    Public Property OverdimOptionL() As Integer
        Get
            Return (Me.m_iIDOverDimL)
        End Get
        Set(ByVal value As Integer)
            Me.m_iIDOverDimL = value
        End Set
    End Property

    Public Property OverdimOptionS() As Integer
        Get
            Return (Me.m_iIDOverDimS)
        End Get
        Set(ByVal value As Integer)
            Me.m_iIDOverDimS = value
        End Set
    End Property

    Public Property OverdimValueH() As String
        Get
            Return (Me.m_strOverDimH)
        End Get
        Set(ByVal value As String)
            Me.m_strOverDimH = value
        End Set
    End Property

    Public Property OverdimValueL() As String
        Get
            Return (Me.m_strOverDimL)
        End Get
        Set(ByVal value As String)
            Me.m_strOverDimL = value
        End Set
    End Property

    Public Property OverdimValueS() As String
        Get
            Return (Me.m_strOverDimS)
        End Get
        Set(ByVal value As String)
            Me.m_strOverDimS = value
        End Set
    End Property


    Public Property BodyFaceID() As Long
        Get
            Return (Me.m_lBodyFace)
        End Get
        Set(ByVal value As Long)
            Me.m_lBodyFace = value
        End Set
    End Property


    '*** FUNZIONI PUBBLICHE ******

    ''' <summary>
    ''' copia le proprietà del lato corrente nel lato passato 
    ''' per argomento
    ''' </summary>
    Public Sub CopyInfo(ByRef cCoverDest As Cover)
        ' Category and material are copied before MaterialType and Thickness, whose setters build
        ' their lookup path from them. Texture and UnitPrice are copied after those setters, so
        ' the destination ends up with the source's values whatever the lookups did. ID, face,
        ' normal, treatments and owner are not copied, so the destination keeps its own.
        cCoverDest.IsActive = Me.m_bIsActive
        cCoverDest.MaterialCategory = Me.m_strCatMaterial
        cCoverDest.Materiale = Me.m_strMateriale
        cCoverDest.MaterialType = Me.m_strMaterialType
        cCoverDest.Thickness = Me.m_dblThickness
        cCoverDest.Texture = Me.m_strTexture
        cCoverDest.Transparency = Me.m_iTransparency
        cCoverDest.UnitOfMeasure = Me.m_iUnitOfMeasure
        cCoverDest.UnitPrice = Me.m_dUnitPrice
        cCoverDest.Discard = Me.m_dDiscard
        cCoverDest.IsInAddiction = Me.m_bIsInAddition
        cCoverDest.OverdimOptionH = Me.m_iIDOverDimH
        cCoverDest.OverdimOptionL = Me.m_iIDOverDimL
        cCoverDest.OverdimOptionS = Me.m_iIDOverDimS
        cCoverDest.OverdimValueH = Me.m_strOverDimH
        cCoverDest.OverdimValueL = Me.m_strOverDimL
        cCoverDest.OverdimValueS = Me.m_strOverDimS
        cCoverDest.PositionNote = Me.m_strPositionNote
        ' Copied last because its setter also rotates the texture on the destination's face.
        cCoverDest.GrainDirection = Me.m_iSensoVena
    End Sub

    ''' <summary>
    ''' funzione pubblica per evidenziare o meno a colore le facce oggetto di copertura
    ''' </summary>
    ''' <param name="bState">parametro di stato</param>
    Public Sub UpdateDisplayTexture(ByVal bState As Boolean)
        ' The face is always reset to the plain grey finish first; with bState True the cover's
        ' finish is then reapplied according to IsActive, otherwise the face stays grey.
        ResetColorStatus()
        If bState = True Then
            UpdateColorStatus(Me.m_bIsActive)
        Else
            ResetColorStatus()
        End If

    End Sub

    ''' <summary>
    ''' Paints the cover's face in a flat highlight colour with no texture, using the same face
    ''' lookup as the other painting methods; nothing is saved to the attributes.
    ''' </summary>
    Public Sub SetColorLatoAppoggio()

        Dim oIZPart As IZPart = Nothing
        Dim oIZBody As IZBody
        Dim oIZBodyFace As IZBodyFace, oIZBodyEdge As IZBodyEdge
        Dim BodyFaces As Object
        Dim lRetID As Long = 0
        ' With no face assigned there is nothing to paint.
        If Not Me.m_lBodyFace > 0 Then Exit Sub
        If Not Me.m_cPanel Is Nothing Then oIZPart = Me.m_cPanel.PanelIZElement
        If Not Me.m_cGPanel Is Nothing Then oIZPart = Me.m_cGPanel.PanelIZElement
        If oIZPart Is Nothing Then Exit Sub
        oIZBody = oIZPart.GetBody(True)
        oIZBodyFace = oIZBody
        oIZBodyEdge = oIZBody

        'identificazione della faccia su cui posizionare la copertura 
        BodyFaces = oIZBody.GetFaceIds()
        Dim j As Integer
        ' The stored id is used only if it is still among the body's face ids; otherwise lRetID
        ' stays 0 and the method stops.
        For j = 0 To UBound(BodyFaces)
            If (BodyFaces(j) = Me.m_lBodyFace) Then
                lRetID = Me.m_lBodyFace
            End If
        Next
        If (lRetID = 0) Then Exit Sub
        'acquisizione della texture
        Dim cZSurfFinish As ZSurfaceFinish = oIZBodyFace.GetSurfaceFinish(CInt(lRetID), True)
        'Set color
        ' Resetto eventuali texture e coloro di rosso
        cZSurfFinish.RemoveTexture()
        cZSurfFinish.Color = RGB(255, 50, 50)
        cZSurfFinish.Transparency = 1
    End Sub

    ''' <summary>
    ''' inserisce la texture sulla faccia del pannello 
    ''' </summary>
    Private Sub UpdateColorStatus(ByVal bState As Boolean)
        ' With bState True, the cover's own texture and transparency go onto the face and its
        ' grain direction is applied. With False, the part's overall finish is copied onto the
        ' face, and the grain comes from the panel, or is 0 for a generic owner.
        Dim oIZPart As IZPart = Nothing
        Dim oIZBody As IZBody
        Dim oIZBodyFace As IZBodyFace, oIZBodyEdge As IZBodyEdge
        Dim BodyFaces As Object
        Dim lRetID As Long = 0
        If Not Me.m_lBodyFace > 0 Then Exit Sub
        If Not Me.m_cPanel Is Nothing Then oIZPart = Me.m_cPanel.PanelIZElement
        If Not Me.m_cGPanel Is Nothing Then oIZPart = Me.m_cGPanel.PanelIZElement
        If oIZPart Is Nothing Then Exit Sub
        oIZBody = oIZPart.GetBody(True)
        oIZBodyFace = oIZBody
        oIZBodyEdge = oIZBody

        'identificazione della faccia su cui posizionare la copertura 
        BodyFaces = oIZBody.GetFaceIds()
        Dim j As Integer
        For j = 0 To UBound(BodyFaces)
            If (BodyFaces(j) = Me.m_lBodyFace) Then
                lRetID = Me.m_lBodyFace
            End If
        Next
        If (lRetID = 0) Then Exit Sub
        'acquisizione della texture

        If Me.m_strTexture = "" Then
            ' An empty texture is replaced in the fields themselves, so a later save stores this
            ' default string and transparency 100 rather than an empty value.
            Me.m_strTexture = "0, 255, 0"
            Me.m_iTransparency = 100
        End If
        Dim iSensoVena As Integer = 0
        If bState = True Then
            Dim zSurfFinishTex As ZSurfaceFinish = oIZBodyFace.GetSurfaceFinish(CInt(lRetID), True)
            Call Utils.SetSurfaceFinish(zSurfFinishTex, Me.m_strTexture, Me.m_iTransparency, 0)
            iSensoVena = Me.m_iSensoVena
        Else
            Try
                Dim cZSurfFinish As ZSurfaceFinish
                ' Failures while copying the part finish are swallowed, so the grain update below
                ' still runs.
                Dim cZSurfFinishPart As ZSurfaceFinish = oIZPart.SurfaceFinish
                cZSurfFinish = oIZBodyFace.GetSurfaceFinish(CInt(lRetID), False)
                cZSurfFinish.Copy(cZSurfFinishPart)
            Catch ex As Exception

            End Try
            If Not m_cPanel Is Nothing Then
                iSensoVena = m_cPanel.GrainDirection
            End If
        End If
        ' Runs in both branches after the finish is set, so the rotation acts on the texture just
        ' applied.
        UpdateSensovenaTexture(iSensoVena)
    End Sub


    ''' <summary>
    ''' Looks for a decal on the finish and, if there is none, creates one from Images\FaceRef.png
    ''' in the application folder; each step swallows errors, and when no decal results nothing
    ''' happens.
    ''' </summary>
    Private Sub SetDecal(ByVal cZSurfFinish As ZSurfaceFinish, ByVal dblH As Double, ByVal dblL As Double)
        Dim oIZDecal As IZDecal = Nothing

        Try
            oIZDecal = cZSurfFinish.Decal  ' Get the IZDecal object out of the surface finish assignment.
        Catch ex As Exception
        End Try

        If oIZDecal Is Nothing Then
            ' Create an IZDecal object since one hasn't been defined yet.
            Try
                Dim strPath As String = Utils.GetAppFolder() & "\Images\FaceRef.png"
                oIZDecal = cZSurfFinish.CreateDecal(strPath)
            Catch ex As Exception
            End Try
        End If

        If Not oIZDecal Is Nothing Then
            Try
                ' Set or supply a projection property for your decal so it knows where and how to project.
                Dim Projection As IZProjection = oIZDecal.Projection
                ' Cover 0 slides the decal along -X and every other ID along +X. The offset is
                ' half of each size divided by 1000, with H negated in the +X case, e.g. H 600 and
                ' L 400 give (0.3, 0.2) or (-0.3, 0.2).
                Projection.Type = eZProjectionType.Z_PROJECT_SLIDE
                Dim vSlideDirection(2) As Double
                If m_iCoverID = 0 Then
                    vSlideDirection(0) = -1
                    vSlideDirection(1) = 0
                    vSlideDirection(2) = 0
                    Projection.SlideDirection = vSlideDirection
                    Projection.SetScaling(0.1, 0.1) 'conversion factor between pixel size and actual size (ie. 100 pixels are actually 10mm)
                    Projection.SetOffset(dblH / 2000, dblL / 2000)
                Else
                    vSlideDirection(0) = 1
                    vSlideDirection(1) = 0
                    vSlideDirection(2) = 0
                    Projection.SlideDirection = vSlideDirection
                    Projection.SetScaling(0.1, 0.1) 'conversion factor between pixel size and actual size (ie. 100 pixels are actually 10mm)
                    Projection.SetOffset(-dblH / 2000, dblL / 2000)
                End If
            Catch ex As Exception
            End Try
        Else
            ' Handle the case where we weren't given a bitmap or decal by the user -OR- that there was a surface finish
            ' assignment that did not contain a decal or bitmap.
        End If
    End Sub


    ''' <summary>
    ''' Restores the face to a flat grey with no texture; UpdateDisplayTexture calls it before any
    ''' new finish so that no earlier texture remains.
    ''' </summary>
    Private Sub ResetColorStatus()
        Dim oIZPart As IZPart = Nothing
        Dim oIZBody As IZBody
        Dim oIZBodyFace As IZBodyFace, oIZBodyEdge As IZBodyEdge
        Dim BodyFaces As Object
        Dim lRetID As Long = 0
        If Not Me.m_lBodyFace > 0 Then Exit Sub
        If Not Me.m_cPanel Is Nothing Then oIZPart = Me.m_cPanel.PanelIZElement
        If Not Me.m_cGPanel Is Nothing Then oIZPart = Me.m_cGPanel.PanelIZElement
        If oIZPart Is Nothing Then Exit Sub
        oIZBody = oIZPart.GetBody(True)
        oIZBodyFace = oIZBody
        oIZBodyEdge = oIZBody

        'identificazione della faccia su cui posizionare la copertura 
        BodyFaces = oIZBody.GetFaceIds()
        Dim j As Integer
        For j = 0 To UBound(BodyFaces)
            If (BodyFaces(j) = Me.m_lBodyFace) Then
                lRetID = Me.m_lBodyFace
            End If
        Next
        If (lRetID = 0) Then Exit Sub
        'acquisizione della texture
        Dim cZSurfFinish As ZSurfaceFinish = oIZBodyFace.GetSurfaceFinish(CInt(lRetID), True)
        'Set color
        ' Resetto eventuali texture e coloro di grigio
        cZSurfFinish.RemoveTexture()
        cZSurfFinish.Color = RGB(202, 202, 202)
        cZSurfFinish.Transparency = 1
    End Sub

    ''' <summary>
    ''' Writes every persistent field to the owner's attribute set, then repaints the face and
    ''' refreshes the custom properties; any failure is swallowed and keeps whatever was written so
    ''' far.
    ''' </summary>
    Public Sub SetCoverInformation()

        Dim oIZElement As IZElement = Nothing
        Dim oIZAttrMgr As IZAttributeMgr
        Dim oIZAttrSet As IZAttributeSet

        If Not m_cPanel Is Nothing Then oIZElement = Me.m_cPanel.PanelIZElement
        If Not m_cGPanel Is Nothing Then oIZElement = Me.m_cGPanel.PanelIZElement
        If oIZElement Is Nothing Then Exit Sub
        Try

            If Not oIZElement Is Nothing Then

                oIZAttrMgr = oIZElement.AttributeMgr
                oIZAttrSet = Nothing
                Try
                    oIZAttrSet = oIZAttrMgr.GetAttributeSet("Cover_" & Me.m_iCoverID)
                Catch ex As Exception

                End Try
                ' The old set is removed and a new one created instead of being updated in place,
                ' so the set holds only the keys written below.
                If Not oIZAttrSet Is Nothing Then

                    oIZAttrSet = Nothing
                    oIZAttrMgr.RemoveAttributeSet("Cover_" & Me.m_iCoverID)

                End If
                oIZAttrSet = oIZAttrMgr.CreateAttributeSet("Cover_" & Me.m_iCoverID)
                If Not oIZAttrSet Is Nothing Then
                    ' These key names must match those read in GetCoverInformationFromElement
                    ' exactly, including spellings such as IsInAddiction, PositionNode and
                    ' OptOveridimL, or the values will not be found on load.
                    oIZAttrSet.Add("IDFaceIndex", Me.m_lBodyFace, False)
                    oIZAttrSet.Add("IsActive", Me.m_bIsActive, False)
                    oIZAttrSet.Add("Texture", Me.m_strTexture, False)
                    oIZAttrSet.Add("Transparency", Me.m_iTransparency, False)
                    oIZAttrSet.Add("IsInAddiction", Me.m_bIsInAddition, False)
                    oIZAttrSet.Add("CoverID", Me.m_iCoverID, False)

                    oIZAttrSet.Add("UnitOfMeasure", Me.m_iUnitOfMeasure, False)
                    oIZAttrSet.Add("MaterialCategory", Me.m_strCatMaterial, False)
                    oIZAttrSet.Add("Material", Me.m_strMateriale, False)
                    oIZAttrSet.Add("MaterialType", Me.m_strMaterialType, False)
                    oIZAttrSet.Add("Thickness", Me.m_dblThickness, False)
                    oIZAttrSet.Add("OptOveridimL", Me.m_iIDOverDimL, False)
                    oIZAttrSet.Add("OptOveridimH", Me.m_iIDOverDimH, False)
                    oIZAttrSet.Add("OptOveridimS", Me.m_iIDOverDimS, False)
                    oIZAttrSet.Add("OveridimL", Me.m_strOverDimL, False)
                    oIZAttrSet.Add("OveridimH", Me.m_strOverDimH, False)
                    oIZAttrSet.Add("OveridimS", Me.m_strOverDimS, False)
                    oIZAttrSet.Add("Discard", (Me.m_dDiscard), False)
                    oIZAttrSet.Add("UnitPrice", (Me.m_dUnitPrice), False)
                    oIZAttrSet.Add("GrainDirection", (Me.m_iSensoVena), False)
                    oIZAttrSet.Add("PositionNode", (Me.m_strPositionNote), False)

                    ' Treatments are joined with a ; after each entry, e.g. {"A","B"} gives
                    ' "A;B;", and no treatments give an empty string. The loader splits on ; and
                    ' drops empty parts, so the round trip holds as long as no treatment contains
                    ' a ;.
                    Dim strPsn As String = ""
                    If Not Me.m_strTreatments Is Nothing Then
                        For i As Integer = 0 To Me.m_strTreatments.Length - 1
                            strPsn = strPsn & Me.m_strTreatments(i) & ";"
                        Next
                    End If
                    oIZAttrSet.Add("Treatments", (strPsn), False)

                    Dim strVector As String
                    ' Numbers are turned into text with the current culture, so the decimal mark
                    ' may be a comma; the loader turns commas into dots before parsing.
                    strVector = Me.m_cVecFaceNormal.X & " ; " & Me.m_cVecFaceNormal.Y & " ; " & Me.m_cVecFaceNormal.Z
                    oIZAttrSet.Add("FaceNormalVector", (strVector), False)
                    ' Repainting follows the save so the face shows the stored texture, or the
                    ' part finish when the cover is inactive.
                    UpdateColorStatus(Me.m_bIsActive)

                    SetCustomDataCovers()

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The price is the unit price times the quantity, e.g. 30 times 1.26 gives 37.8; an inactive
    ''' cover or a failed quantity gives 0.
    ''' </summary>
    Public Function GetCoverPrice() As Double
        Dim iUnitOfMeasure As Integer = -1
        Dim dbQty As Double = 0
        Dim dblPrice As Double = 0
        If Me.m_bIsActive = True Then
            If getQuantity(iUnitOfMeasure, dbQty) Then
                dblPrice = Me.m_dUnitPrice * dbQty
            End If
        End If
        Return dblPrice
    End Function


    ''' <summary>
    ''' Always reports the unit of measure in iUM. An inactive cover returns True with quantity 0.
    ''' An active one computes its sizes first and then picks the formula by unit; an unknown unit
    ''' returns False without touching dQty.
    ''' </summary>
    Public Function getQuantity(ByRef iUM As Integer, ByRef dQty As Double) As Boolean
        'iUM 0= unita 
        'iUM 1= metro lineale 
        'iUM 2= m2
        iUM = Me.m_iUnitOfMeasure
        Dim dH As Double
        Dim dL As Double
        Dim dS As Double
        If m_bIsActive = True Then
            If getMisuraSezionataOfCover(dH, dL, dS) Then
                Select Case Me.m_iUnitOfMeasure
                    Case 0 'caso unita pezzi
                        dQty = 1
                        getQuantity = True
                    Case 1 'caso unita metro lineale
                        ' Discard is a percentage added on top of the size, in metres. For
                        ' example L=2000 with Discard 10 gives 2.2.
                        dQty = (dL + dL * Me.m_dDiscard / 100) / 1000
                        getQuantity = True
                    Case 2 'caso unita m2
                        Dim dOperazione As Double
                        ' Area in square metres from H and L, with the discard percentage added on
                        ' top, e.g. H 600 and L 2000 give 1.2, and a 5 percent discard makes that
                        ' 1.26.
                        dOperazione = (dH * dL) / 1000000
                        dQty = dOperazione + dOperazione * Me.m_dDiscard / 100
                        getQuantity = True
                    Case Else
                        getQuantity = False
                End Select
            Else
                getQuantity = False
            End If
        Else
            dQty = 0
            getQuantity = True
        End If
    End Function

    ''' <summary>
    ''' restituisce le quotature aggiuntive del pannello
    ''' </summary>
    Public Function getMisuraSezionataOfCover(ByRef dH As Double, ByRef dL As Double, ByRef dS As Double) As Boolean

        ' The sizes are read from the owner, the generic one if both are set, as elsewhere in
        ' this class. An option outside 0 to 2 leaves that ByRef argument as the caller passed it.
        Dim oPanel As Object = Me.m_cPanel
        If Not Me.m_cGPanel Is Nothing Then oPanel = Me.m_cGPanel
        ' An inactive cover reports zero sizes; the function returns True in every case.
        If Me.m_bIsActive = True Then

            ' For height, a curved Pannello owner with no Generic uses its ArcLenght instead of H.
            ' For example, with H 700 and an expression that evaluates to 10, option 0 gives 710
            ' and option 1 gives 770.
            Select Case Me.m_iIDOverDimH

                Case 0 'misura assoluta
                    If Me.m_cGPanel Is Nothing AndAlso m_cPanel.IsCurvedPanel Then
                        dH = m_cPanel.ArcLenght + Utils.EvaluateExpression(Me.m_strOverDimH, oPanel.H, oPanel.L, Me.m_dblThickness)
                    Else
                        dH = oPanel.H + Utils.EvaluateExpression(Me.m_strOverDimH, oPanel.H, oPanel.L, Me.m_dblThickness)
                    End If

                Case 1 'percentuale
                    If Me.m_cGPanel Is Nothing AndAlso m_cPanel.IsCurvedPanel Then
                        dH = m_cPanel.ArcLenght + (m_cPanel.ArcLenght * Utils.EvaluateExpression(Me.m_strOverDimH, oPanel.H, oPanel.L, Me.m_dblThickness) / 100)
                    Else
                        dH = oPanel.H + (oPanel.H * Utils.EvaluateExpression(Me.m_strOverDimH, oPanel.H, oPanel.L, Me.m_dblThickness) / 100)
                    End If

                Case 2 'aggiuntiva
                    If Me.m_cGPanel Is Nothing AndAlso m_cPanel.IsCurvedPanel Then
                        dH = m_cPanel.ArcLenght
                    Else
                        dH = oPanel.H
                    End If

                    ' Unlike options 0 and 1, the expression receives the chosen base height, so
                    ' on a curved panel it sees the arc length rather than H.
                    dH = dH + Utils.EvaluateExpression(Me.m_strOverDimH, dH, oPanel.L, Me.m_dblThickness)

            End Select

            ' Length uses the same options without the curved case, and options 0 and 2 give the
            ' same result.
            Select Case Me.m_iIDOverDimL

                Case 0 'misura assoluta
                    dL = oPanel.L + Utils.EvaluateExpression(Me.m_strOverDimL, oPanel.H, oPanel.L, Me.m_dblThickness)

                Case 1 'percentuale
                    dL = oPanel.L + (oPanel.L * Utils.EvaluateExpression(Me.m_strOverDimL, oPanel.H, oPanel.L, Me.m_dblThickness) / 100)

                Case 2 'aggiuntiva
                    dL = oPanel.L + Utils.EvaluateExpression(Me.m_strOverDimL, oPanel.H, oPanel.L, Me.m_dblThickness)

            End Select

            ' Thickness starts from this cover's own thickness, not the owner's; e.g. 18 with an
            ' expression of 2 gives 20 under option 0 and 18.36 under option 1.
            Select Case Me.m_iIDOverDimS

                Case 0 'misura assoluta
                    dS = Me.m_dblThickness + Utils.EvaluateExpression(Me.m_strOverDimS, oPanel.H, oPanel.L, Me.m_dblThickness)

                Case 1 'percentuale
                    dS = Me.m_dblThickness + (Me.m_dblThickness * Utils.EvaluateExpression(Me.m_strOverDimS, oPanel.H, oPanel.L, Me.m_dblThickness) / 100)

                Case 2 'aggiuntiva
                    dS = Me.m_dblThickness + Utils.EvaluateExpression(Me.m_strOverDimS, oPanel.H, oPanel.L, Me.m_dblThickness)

            End Select

        Else
            dH = 0
            dL = 0
            dS = 0
        End If
        Return True
    End Function

#Region "Copertura come IZAttributeSet"

    ''' <summary>
    ''' Reads the attribute set "Cover_" plus the ID from the owner element into the fields, and
    ''' returns True only when every read, including the face normal, succeeds. A missing set
    ''' returns False with the fields unchanged.
    ''' </summary>
    Private Function GetCoverInformationFromElement() As Boolean

        Dim bIsOK As Boolean
        Dim oIZElement As IZElement = Nothing
        Dim oIZAttrMgr As IZAttributeMgr
        Dim oIZAttrSet As IZAttributeSet
        Dim strPsn As String
        Dim strVector As String
        Dim strAvector() As String
        bIsOK = False
        If Not m_cPanel Is Nothing Then oIZElement = Me.m_cPanel.PanelIZElement
        If Not m_cGPanel Is Nothing Then oIZElement = Me.m_cGPanel.PanelIZElement
        If oIZElement Is Nothing Then Exit Function

        Try
            If Not oIZElement Is Nothing Then
                oIZAttrMgr = oIZElement.AttributeMgr


                oIZAttrSet = oIZAttrMgr.GetAttributeSet("Cover_" & Me.m_iCoverID)
                If Not oIZAttrSet Is Nothing Then
                    ' A missing attribute comes back as an empty string. CStr keeps it, but CInt,
                    ' CLng, CDbl and CBool throw on it, and the outer Catch then returns False
                    ' while keeping the fields already read.
                    Me.m_lBodyFace = CLng(GetAttrib(oIZAttrSet, "IDFaceIndex"))
                    Me.m_bIsActive = CBool(GetAttrib(oIZAttrSet, "IsActive"))
                    Me.m_strTexture = CStr(GetAttrib(oIZAttrSet, "Texture"))
                    Me.m_iTransparency = CInt(GetAttrib(oIZAttrSet, "Transparency"))
                    Me.m_bIsInAddition = CBool(GetAttrib(oIZAttrSet, "IsInAddiction"))
                    Me.m_iUnitOfMeasure = CInt(GetAttrib(oIZAttrSet, "UnitOfMeasure"))
                    Me.m_strCatMaterial = CStr(GetAttrib(oIZAttrSet, "MaterialCategory"))
                    Me.m_strMateriale = CStr(GetAttrib(oIZAttrSet, "Material"))
                    Me.m_strMaterialType = CStr(GetAttrib(oIZAttrSet, "MaterialType"))
                    Me.m_dblThickness = CDbl(GetAttrib(oIZAttrSet, "Thickness"))
                    Me.m_iIDOverDimL = CInt(GetAttrib(oIZAttrSet, "OptOveridimL"))
                    Me.m_iIDOverDimH = CInt(GetAttrib(oIZAttrSet, "OptOveridimH"))
                    Me.m_iIDOverDimS = CInt(GetAttrib(oIZAttrSet, "OptOveridimS"))
                    Me.m_strOverDimL = CStr(GetAttrib(oIZAttrSet, "OveridimL"))
                    Me.m_strOverDimH = CStr(GetAttrib(oIZAttrSet, "OveridimH"))
                    Me.m_strOverDimS = CStr(GetAttrib(oIZAttrSet, "OveridimS"))
                    Me.m_dDiscard = CDbl(GetAttrib(oIZAttrSet, "Discard"))
                    Me.m_dUnitPrice = CDbl(GetAttrib(oIZAttrSet, "UnitPrice"))
                    Me.m_iSensoVena = CInt(GetAttrib(oIZAttrSet, "GrainDirection"))
                    Me.m_strPositionNote = CStr(GetAttrib(oIZAttrSet, "PositionNode"))

                    strPsn = CStr(GetAttrib(oIZAttrSet, "Treatments"))
                    ' Empty parts are dropped, so the trailing ; written on save adds nothing.
                    Me.m_strTreatments = strPsn.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)

                    strVector = CStr(GetAttrib(oIZAttrSet, "FaceNormalVector"))
                    ' Three parts are expected; fewer makes the indexing throw, and the load then
                    ' reports False. Val ignores the spaces around each part, e.g. "0,5 ; 0 ; -1"
                    ' becomes 0.5, 0 and -1.
                    strAvector = Split(strVector, ";")
                    Me.m_cVecFaceNormal.X = Val(strAvector(0).Replace(",", "."))
                    Me.m_cVecFaceNormal.Y = Val(strAvector(1).Replace(",", "."))
                    Me.m_cVecFaceNormal.Z = Val(strAvector(2).Replace(",", "."))
                    bIsOK = True
                End If
            End If
        Catch ex As Exception
        End Try
        Return bIsOK
    End Function
    ''' <summary>
    ''' Returns the attribute's value, or an empty string when the name is absent or the lookup
    ''' throws.
    ''' </summary>
    Private Function GetAttrib(ByVal cIZAttrSet As IZAttributeSet, ByVal strName As String) As Object
        Dim oRetValue As Object = ""
        Try
            Dim attr As interop.ICApiIronCAD.IZAttribute = cIZAttrSet.Item(strName)
            If Not attr Is Nothing Then oRetValue = attr.AttributeValue
        Catch ex As Exception

        End Try
        Return oRetValue
    End Function

    ''' <summary>
    ''' Does the same as SetCoverInformation step for step; both rebuild the whole set rather than
    ''' changing single keys.
    ''' </summary>
    Public Sub UpdateCoverInformation()

        Dim oIZElement As IZElement = Nothing
        Dim oIZAttrMgr As IZAttributeMgr
        Dim oIZAttrSet As IZAttributeSet

        If Not m_cPanel Is Nothing Then oIZElement = Me.m_cPanel.PanelIZElement
        If Not m_cGPanel Is Nothing Then oIZElement = Me.m_cGPanel.PanelIZElement
        If oIZElement Is Nothing Then Exit Sub
        Try

            If Not oIZElement Is Nothing Then

                oIZAttrMgr = oIZElement.AttributeMgr
                oIZAttrSet = Nothing

                Try
                    oIZAttrSet = oIZAttrMgr.GetAttributeSet("Cover_" & Me.m_iCoverID)
                Catch ex As Exception

                End Try

                If Not oIZAttrSet Is Nothing Then
                    oIZAttrSet = Nothing
                    oIZAttrMgr.RemoveAttributeSet("Cover_" & Me.m_iCoverID)

                End If
                oIZAttrSet = oIZAttrMgr.CreateAttributeSet("Cover_" & Me.m_iCoverID)
                If Not oIZAttrSet Is Nothing Then
                    oIZAttrSet.Add("IDFaceIndex", Me.m_lBodyFace, False)
                    oIZAttrSet.Add("IsActive", Me.m_bIsActive, False)
                    oIZAttrSet.Add("Texture", Me.m_strTexture, False)
                    oIZAttrSet.Add("Transparency", Me.m_iTransparency, False)
                    oIZAttrSet.Add("IsInAddiction", Me.m_bIsInAddition, False)
                    oIZAttrSet.Add("CoverID", Me.m_iCoverID, False)

                    oIZAttrSet.Add("UnitOfMeasure", Me.m_iUnitOfMeasure, False)
                    oIZAttrSet.Add("MaterialCategory", Me.m_strCatMaterial, False)
                    oIZAttrSet.Add("Material", Me.m_strMateriale, False)
                    oIZAttrSet.Add("MaterialType", Me.m_strMaterialType, False)
                    oIZAttrSet.Add("Thickness", Me.m_dblThickness, False)
                    oIZAttrSet.Add("OptOveridimL", Me.m_iIDOverDimL, False)
                    oIZAttrSet.Add("OptOveridimH", Me.m_iIDOverDimH, False)
                    oIZAttrSet.Add("OptOveridimS", Me.m_iIDOverDimS, False)
                    oIZAttrSet.Add("OveridimL", Me.m_strOverDimL, False)
                    oIZAttrSet.Add("OveridimH", Me.m_strOverDimH, False)
                    oIZAttrSet.Add("OveridimS", Me.m_strOverDimS, False)
                    oIZAttrSet.Add("Discard", (Me.m_dDiscard), False)
                    oIZAttrSet.Add("UnitPrice", (Me.m_dUnitPrice), False)
                    oIZAttrSet.Add("GrainDirection", (Me.m_iSensoVena), False)
                    oIZAttrSet.Add("PositionNode", (Me.m_strPositionNote), False)

                    Dim strPsn As String = ""
                    If Not Me.m_strTreatments Is Nothing Then
                        For i As Integer = 0 To Me.m_strTreatments.Length - 1
                            strPsn = strPsn & Me.m_strTreatments(i) & ";"
                        Next
                    End If
                    oIZAttrSet.Add("Treatments", (strPsn), False)

                    Dim strVector As String
                    strVector = Me.m_cVecFaceNormal.X & " ; " & Me.m_cVecFaceNormal.Y & " ; " & Me.m_cVecFaceNormal.Z
                    oIZAttrSet.Add("FaceNormalVector", (strVector), False)
                    UpdateColorStatus(Me.m_bIsActive)
                    SetCustomDataCovers()

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Sensovena"

    ''' <summary>
    ''' rotazione della texture della faccia su cui è applicata
    ''' </summary>
    ''' <param name="iSensoVena">senso della vena</param>
    Private Sub UpdateSensovenaTexture(ByVal iSensoVena As Integer)
        ' Exits early when no face is set, before touching the owner.
        If Not Me.m_lBodyFace > 0 Then Exit Sub
        Dim oIZPart As IZPart = Nothing
        Dim oIZBodyFace As IZBodyFace, oIZBodyEdge As IZBodyEdge
        Dim BodyFaces As Object
        Dim lRetID As Integer = 0
        Dim FaceLoop As Integer

        If Not Me.m_cPanel Is Nothing Then oIZPart = Me.m_cPanel.PanelIZElement
        If Not Me.m_cGPanel Is Nothing Then oIZPart = Me.m_cGPanel.PanelIZElement
        If oIZPart Is Nothing Then Exit Sub
        Dim oIZBody As IZBody = oIZPart.GetBody(True)
        oIZBodyFace = oIZBody
        oIZBodyEdge = oIZBody
        'identificazione della faccia su cui posizionare la copertura 
        BodyFaces = oIZBody.GetFaceIds()
        For FaceLoop = 0 To UBound(BodyFaces)
            If (BodyFaces(FaceLoop) = Me.m_lBodyFace) Then
                lRetID = CInt(Me.m_lBodyFace)
            End If
        Next
        If (lRetID = 0) Then Exit Sub
        Dim oTexture As IZTexture = Nothing

        Try
            ' A face without a texture, or a failing lookup, leaves oTexture as Nothing, and then
            ' nothing is rotated or redrawn.
            Dim cZSurfFinish As ZSurfaceFinish = oIZBodyFace.GetSurfaceFinish(lRetID, True)
            oTexture = cZSurfFinish.Texture
        Catch ex As Exception

        End Try

        Try
            If Not oTexture Is Nothing Then
                ' The rotation is in radians: grain 2 gives pi/2, about 1.5708, and any other
                ' value resets it to 0.
                If iSensoVena = 2 Then
                    oTexture.Projection.Rotation = 90 * Math.PI / 180
                Else
                    oTexture.Projection.Rotation = 0
                End If
                ' Marks the part's graphics as dirty, then updates and redraws the active scene so
                ' the rotation shows at once; the active document must be a scene document for the
                ' cast to succeed.
                CType(oIZPart, IZElement).SetDirtyFlag(eZDirtyFlag.Z_DIRTY_GRAPHICS)
                Dim oIZSc As IZSceneDoc = CType(CType(oIZPart, IZElement).Application.ActiveDoc, IZSceneDoc)
                oIZSc.Update()
                oIZSc.Redraw()
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Toggles the face texture between 0 and 90 degrees without changing the stored grain
    ''' direction, so a later repaint or GrainDirection set brings back the stored value.
    ''' </summary>
    Public Sub RotateTexture()
        If Not Me.m_lBodyFace > 0 Then Exit Sub
        Dim oIZPart As IZPart = Nothing
        Dim oIZBodyFace As IZBodyFace, oIZBodyEdge As IZBodyEdge
        Dim BodyFaces As Object
        Dim lRetID As Integer = 0
        Dim FaceLoop As Integer

        If Not Me.m_cPanel Is Nothing Then oIZPart = Me.m_cPanel.PanelIZElement
        If Not Me.m_cGPanel Is Nothing Then oIZPart = Me.m_cGPanel.PanelIZElement
        If oIZPart Is Nothing Then Exit Sub
        Dim oIZBody As IZBody = oIZPart.GetBody(True)
        oIZBodyFace = oIZBody
        oIZBodyEdge = oIZBody
        'identificazione della faccia su cui posizionare la copertura 
        BodyFaces = oIZBody.GetFaceIds()
        For FaceLoop = 0 To UBound(BodyFaces)
            If (BodyFaces(FaceLoop) = Me.m_lBodyFace) Then
                lRetID = CInt(Me.m_lBodyFace)
            End If
        Next
        If (lRetID = 0) Then Exit Sub

        Dim oTexture As IZTexture = Nothing

        Try
            Dim cZSurfFinish As ZSurfaceFinish = oIZBodyFace.GetSurfaceFinish(lRetID, True)
            oTexture = cZSurfFinish.Texture
        Catch ex As Exception

        End Try

        Try
            If Not oTexture Is Nothing Then

                ' Only an exact 0 counts as unrotated; any other angle goes back to 0.
                If (oTexture.Projection.Rotation = 0) Then
                    oTexture.Projection.Rotation = 90 * Math.PI / 180
                Else
                    oTexture.Projection.Rotation = 0

                End If
                CType(oIZPart, IZElement).SetDirtyFlag(eZDirtyFlag.Z_DIRTY_GRAPHICS)
                Dim oIZSc As IZSceneDoc = CType(CType(oIZPart, IZElement).Application.ActiveDoc, IZSceneDoc)
                oIZSc.Update()
                oIZSc.Redraw()
            End If
        Catch ex As Exception
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Writes display properties on the owner, numbered from CoverID plus 1, e.g. cover 0 writes
    ''' Cover1, CoverTh1, Cover1Add1, Cover2Add1, Cover1Total1 and Cover2Total1.
    ''' </summary>
    Private Sub SetCustomDataCovers()

        Try
            Dim oIZElement As IZElement = Nothing
            If Not m_cPanel Is Nothing Then oIZElement = Me.m_cPanel.PanelIZElement
            If Not m_cGPanel Is Nothing Then oIZElement = Me.m_cGPanel.PanelIZElement
            If oIZElement Is Nothing Then Exit Sub
            Dim oIZCustomPropMgr As IZCustomPropMgr = oIZElement.GetCustomPropMgr(True)
            If Me.m_bIsActive = True Then
                oIZCustomPropMgr.AddCustomProp("Cover" & (Me.m_iCoverID + 1), Me.m_strMaterialType, True)
                oIZCustomPropMgr.AddCustomProp("CoverTh" & (Me.m_iCoverID + 1), Me.m_dblThickness, True)
                Dim dblH As Double
                Dim dblL As Double
                Dim dblS As Double
                getMisuraSezionataOfCover(dblH, dblL, dblS)
                ' The names with 1 carry length (the extra and the total) and the names with 2
                ' carry height; the totals come from getMisuraSezionataOfCover.
                oIZCustomPropMgr.AddCustomProp("Cover1Add" & (Me.m_iCoverID + 1), Me.m_strOverDimL, True)
                oIZCustomPropMgr.AddCustomProp("Cover2Add" & (Me.m_iCoverID + 1), Me.m_strOverDimH, True)
                oIZCustomPropMgr.AddCustomProp("Cover1Total" & (Me.m_iCoverID + 1), dblL, True)
                oIZCustomPropMgr.AddCustomProp("Cover2Total" & (Me.m_iCoverID + 1), dblH, True)
            Else
                ' An inactive cover writes _ to each name, so values left by an earlier active
                ' state are overwritten.
                oIZCustomPropMgr.AddCustomProp("Cover" & (Me.m_iCoverID + 1), "_", True)
                oIZCustomPropMgr.AddCustomProp("CoverTh" & (Me.m_iCoverID + 1), "_", True)
                oIZCustomPropMgr.AddCustomProp("Cover1Add" & (Me.m_iCoverID + 1), "_", True)
                oIZCustomPropMgr.AddCustomProp("Cover2Add" & (Me.m_iCoverID + 1), "_", True)
                oIZCustomPropMgr.AddCustomProp("Cover1Total" & (Me.m_iCoverID + 1), "_", True)
                oIZCustomPropMgr.AddCustomProp("Cover2Total" & (Me.m_iCoverID + 1), "_", True)
            End If
        Catch ex As Exception

        End Try

    End Sub

End Class
