Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports IxnoVio.DataUtils
Imports interop.ICApiIronCAD
Imports IronCADCOMInterop.EyeShapeComponentTypes
Imports IronCADCOMInterop.EyeShapeTypes
Imports IronCADCOMInterop.EyeShapeKernelTypes
Imports IronCADCOMInterop.EyePositionAndAnchorComponentVariables
Imports System.Data.SqlClient

Partial Public Class Pannello
#Region " VARIABILI INTERNE "
#End Region

#Region " PANEL POWDER ASSEMBLY "

    ''' <summary>
    ''' Builds the panel's compound shape, fills in its data and returns the container. With
    ''' bCreateAssembly False, objParent is used directly as the container, so it must already have
    ''' a triGroup component at Item(1). The members are late-bound, so if it does not, the call
    ''' fails at run time.
    ''' </summary>
    Private Function CreatePanelPart(ByVal objParent As Object, ByVal bEnableHandles As Boolean, Optional bCreateAssembly As Boolean = True, Optional bElaborateCoverBorder As Boolean = True) As Object
        ' costruzione della parte del pannello
        Dim objAss As Object = Nothing
        Dim objTriGroup As Object = Nothing

        ' Callers here pass True as the third argument. In this method that is bCreateAssembly,
        ' while in CreateAngularPanelPart and CreatePanelPartL the third argument is
        ' bElaborateCoverBorder.
        If bCreateAssembly = True Then
            'Creo un shape di tipo triAssembly per il pannello
            objAss = GenShapes.createNewAssembly(objParent)
        Else
            'altrimenti uso l'objParent passato (usato con i gruppi di pannelli)
            objAss = objParent
        End If

        ' inizializzo i due campi ad automatici
        m_bCodeAuto = True
        m_bDescrAuto = True

        'Accede al gruppo per inserire il compound shape.
        objTriGroup = objAss.Components(triGroup).Item(1)
        ' Stored on the instance before the geometry is built. From here on, every later step and
        ' the public callers refer to this shape.
        m_objPartPanel = objTriGroup.Shapes(triCompoundShape).Add

        ' Set straight after Add, before any geometry is created on the shape.
        m_objPartPanel.kerneltype = triParaSolid

        CreatePanelIShape(m_objPartPanel, bEnableHandles, m_bPanelBySection)
        ' Runs only after the geometry exists. Until this runs, m_cIZPanelElm still points to any
        ' earlier panel built with the same instance.
        m_cIZPanelElm = Utils.XformShapeToIZElement(m_objPartPanel)

        ' Rotation angle and all three axes are locked, so the panel keeps the orientation it was
        ' built with. The angular and L variants repeat the same four locks.
        Dim objAnchor As Object = m_objPartPanel.Components(triAnchor).Item(1)
        objAnchor.Variable(triRotAngle).Lock = True
        objAnchor.Variable(triRotX).Lock = True
        objAnchor.Variable(triRotY).Lock = True
        objAnchor.Variable(triRotZ).Lock = True

        ' Covers and borders can be skipped, but custom names and the stored information are
        ' always filled in.
        If bElaborateCoverBorder Then
            populateCovers()
            populateBorders()
        End If

        populateCustomNames(Me)
        StoreInformations()

        ' Returns the container assembly, or objParent when no assembly was created, not the
        ' compound shape held in m_objPartPanel.
        Return objAss
    End Function

    ''' <summary>
    ''' Always creates its own assembly under objParent. Unlike CreateAngularPanelPart1, it has no
    ''' option to build straight into objParent.
    ''' </summary>
    Private Function CreateAngularPanelPart(ByVal objParent As Object, ByVal bReversed As Boolean, Optional bElaborateCoverBorder As Boolean = True) As Object
        ' costruzione della parte del pannello
        Dim objTriGroup As Object = Nothing

        m_bCodeAuto = True
        m_bDescrAuto = True

        ' costruzione della parte del pannello
        Dim objAss As Object = Nothing

        'Creo un shape di tipo triAssembly per il pannello
        objAss = GenShapes.createNewAssembly(objParent)
        'Accede al gruppo per inserire il compound shape.
        objTriGroup = objAss.Components(triGroup).Item(1)
        m_objPartPanel = objTriGroup.Shapes(triCompoundShape).Add

        m_objPartPanel.kerneltype = triParaSolid
        ' Passes 0 here where CreateAngularPanelPart1 passes 1. Otherwise the two build paths
        ' match.
        CreateAngularPanelIShape(m_objPartPanel, 0, bReversed)
        m_cIZPanelElm = Utils.XformShapeToIZElement(m_objPartPanel)

        Dim objAnchor As Object = m_objPartPanel.Components(triAnchor).Item(1)
        objAnchor.Variable(triRotAngle).Lock = True
        objAnchor.Variable(triRotX).Lock = True
        objAnchor.Variable(triRotY).Lock = True
        objAnchor.Variable(triRotZ).Lock = True

        If bElaborateCoverBorder Then
            populateCovers()
            populateBorders()
        End If

        populateCustomNames(Me)
        StoreInformations()

        Return objAss
    End Function

    ''' <summary>
    ''' Same steps as CreateAngularPanelPart, with two differences: it can reuse objParent as the
    ''' container, and it passes 1 to CreateAngularPanelIShape.
    ''' </summary>
    Private Function CreateAngularPanelPart1(ByVal objParent As Object, ByVal bReversed As Boolean, Optional bCreateAssembly As Boolean = True, Optional bElaborateCoverBorder As Boolean = True) As Object
        ' costruzione della parte del pannello
        Dim objTriGroup As Object = Nothing

        ' inizializzo i due campi ad automatici
        m_bCodeAuto = True
        m_bDescrAuto = True

        ' costruzione della parte del pannello
        Dim objAss As Object = Nothing

        If bCreateAssembly = True Then
            'Creo un shape di tipo triAssembly per il pannello
            objAss = GenShapes.createNewAssembly(objParent)
        Else
            objAss = objParent
        End If


        'Accede al gruppo per inserire il compound shape.
        objTriGroup = objAss.Components(triGroup).Item(1)
        m_objPartPanel = objTriGroup.Shapes(triCompoundShape).Add

        m_objPartPanel.kerneltype = triParaSolid
        CreateAngularPanelIShape(m_objPartPanel, 1, bReversed)
        m_cIZPanelElm = Utils.XformShapeToIZElement(m_objPartPanel)

        Dim objAnchor As Object = m_objPartPanel.Components(triAnchor).Item(1)
        objAnchor.Variable(triRotAngle).Lock = True
        objAnchor.Variable(triRotX).Lock = True
        objAnchor.Variable(triRotY).Lock = True
        objAnchor.Variable(triRotZ).Lock = True

        If bElaborateCoverBorder Then
            populateCovers()
            populateBorders()
        End If

        populateCustomNames(Me)
        StoreInformations()

        Return objAss
    End Function

    ''' <summary>
    ''' L-shaped variant. Like CreateAngularPanelPart, it always creates a new assembly, and its
    ''' third argument controls covers and borders.
    ''' </summary>
    Private Function CreatePanelPartL(ByVal objParent As Object, ByVal bReversed As Boolean, Optional bElaborateCoverBorder As Boolean = True) As Object
        ' costruzione della parte del pannello
        Dim objTriGroup As Object = Nothing

        m_bCodeAuto = True
        m_bDescrAuto = True

        ' costruzione della parte del pannello
        Dim objAss As Object = Nothing

        'Creo un shape di tipo triAssembly per il pannello
        objAss = GenShapes.createNewAssembly(objParent)
        'Accede al gruppo per inserire il compound shape.
        objTriGroup = objAss.Components(triGroup).Item(1)
        m_objPartPanel = objTriGroup.Shapes(triCompoundShape).Add

        m_objPartPanel.kerneltype = triParaSolid
        CreatePanelIShapeL(m_objPartPanel, 0, bReversed)
        m_cIZPanelElm = Utils.XformShapeToIZElement(m_objPartPanel)

        Dim objAnchor As Object = m_objPartPanel.Components(triAnchor).Item(1)
        objAnchor.Variable(triRotAngle).Lock = True
        objAnchor.Variable(triRotX).Lock = True
        objAnchor.Variable(triRotY).Lock = True
        objAnchor.Variable(triRotZ).Lock = True

        If bElaborateCoverBorder Then
            populateCovers()
            populateBorders()
        End If

        populateCustomNames(Me)
        StoreInformations()

        Return objAss
    End Function

#End Region

#Region "MODELLAZIONE POWDER ASSEMBLY"
    ''' <summary>
    ''' inizializza e crea un pannello con la lunghezza, altezza e spessore passati come paramentri
    ''' questo è il metodo di base  - non va a cercare configurazioni e non apre i form di dettaglio
    ''' da chiamare utilizzando l'accesso standard di IRONCAD (tabella Dispositivi) e la
    ''' IxnoVio.xml
    ''' </summary>
    ''' <param name="objParent"></param>
    ''' <param name="dL"></param>
    ''' <param name="dH"></param>
    ''' <param name="dS"></param>
    ''' <param name="bUserSection">Se utilizzare L'asolla autocalibrante Fenlevex</param>
    ''' <param name="bEnableHandles"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateNewPanelPart(ByVal objParent As Object,
                                       ByVal dL As Double,
                                       ByVal dH As Double,
                                       ByVal dS As Double,
                                       ByVal bEnableHandles As Boolean,
                                       Optional ByVal bUserSection As Boolean = False,
                                       Optional ByVal strMatCategory As String = "",
                                       Optional ByVal strMaterial As String = "",
                                       Optional ByVal strMaterialType As String = "") As Object
        ' These flags and dimensions are stored before any other step runs on the instance, so
        ' later steps see this call's values and not those of a previous panel.
        m_bPanelBySection = bUserSection
        ' inizializzo i due campi ad automatici
        m_bCodeAuto = True
        m_bDescrAuto = True

        m_dblL = dL
        m_dblH = dH
        m_dblS = dS

        ' With an empty material, the material fields keep whatever an earlier call on this
        ' instance left in them, and no panel information is loaded.
        If strMaterial <> "" Then
            m_strMateriale = strMaterial
            m_strMaterialType = strMaterialType
            m_strCatMaterial = strMatCategory
            populatePanelInformations(m_strCatMaterial, strMaterial, Me)
        End If

        ' Only the creation step runs after the dimensions and material are set. The returned
        ' container is discarded because this method returns the compound shape.
        CreatePanelPart(objParent, bEnableHandles, True)

        ' Must follow CreatePanelPart, because the part and m_cIZPanelElm only exist after it.
        AddEDOToElm()

        CreateNewPanelPart = m_objPartPanel
    End Function

    ''' <summary>
    ''' inizializza e crea un pannello partendo da l'id identificativo della configurazione
    ''' </summary>
    ''' <param name="objParent"></param>
    ''' <param name="dL"></param>
    ''' <param name="dH"></param>
    ''' <param name="dS"></param>
    ''' <param name="bEnableHandles"></param>
    ''' <param name="lIDConfig">id della configurazione selezionata per l'inizializzazione</param>
    ''' <param name="bUserSection">Se utilizzare L'asolla autocalibrante Fenlevex</param>
    ''' <returns>shape del contenitore del pannello</returns>
    ''' <remarks></remarks>
    Public Function CreateNewPanelPart(ByVal objParent As Object,
                                       ByVal dL As Double,
                                       ByVal dH As Double,
                                       ByVal dS As Double,
                                       ByVal bEnableHandles As Boolean,
                                       ByVal lIDConfig As Long,
                                       Optional ByVal bUserSection As Boolean = False) As Object

        m_dblL = dL
        m_dblH = dH
        m_dblS = dS
        m_bPanelBySection = bUserSection

        ' inizializzo i due campi ad automatici
        m_bCodeAuto = True
        m_bDescrAuto = True

        ' When a whole number is passed as the sixth argument, this overload wins over the
        ' material one, because Long is a widening conversion and Boolean is not. Creation goes on
        ' whether ApplyConfiguration returns True or False.
        Dim objPart As Object = Nothing

        ' (1) cerca la configurazione e le assegna le informazioni contenute nella configurazione
        If DataUtils.ApplyConfiguration(lIDConfig, Me) Then
            ' potrei aprire la maschera per chiedere i parametri mancanti
        End If

        ' (2) crea le parti di pannello
        CreatePanelPart(objParent, bEnableHandles, True)

        ' (3) crea e riempie le informazioni EDO
        AddEDOToElm()

        CreateNewPanelPart = m_objPartPanel
    End Function

    ''' <summary>
    ''' inizializza e crea un pannello con la lunghezza, altezza e spessore passati come paramentri
    ''' </summary>
    ''' <param name="objParent"></param>
    ''' <param name="dL"></param>
    ''' <param name="dH"></param>
    ''' <param name="dS"></param>
    ''' <param name="bUserSection">Se utilizzare L'asolla autocalibrante Fenlevex</param>
    ''' <param name="bEnableHandles"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateNewPanelPartWithoutAssembly(ByVal objParent As Object,
                                       ByVal dL As Double,
                                       ByVal dH As Double,
                                       ByVal dS As Double,
                                       ByVal bEnableHandles As Boolean,
                                       Optional ByVal bUserSection As Boolean = False,
                                       Optional ByVal strMatCategory As String = "",
                                       Optional ByVal strMaterial As String = "",
                                       Optional ByVal strMaterialType As String = "") As Object

        m_bPanelBySection = bUserSection
        m_dblL = dL
        m_dblH = dH
        m_dblS = dS
        ' inizializzo i due campi ad automatici
        m_bCodeAuto = True
        m_bDescrAuto = True

        If strMaterial <> "" Then
            m_strMateriale = strMaterial
            m_strMaterialType = strMaterialType
            m_strCatMaterial = strMatCategory
            populatePanelInformations(m_strCatMaterial, strMaterial, Me)
        End If

        ' False makes objParent itself the container, so the panel goes into the caller's existing
        ' group instead of a new assembly.
        CreatePanelPart(objParent, bEnableHandles, False)

        AddEDOToElm()

        CreateNewPanelPartWithoutAssembly = m_objPartPanel
    End Function

    ''' <summary>
    ''' inizializza e crea un pannello partendo da l'id identificativo della configurazione
    ''' </summary>
    ''' <param name="objParent"></param>
    ''' <param name="dL"></param>
    ''' <param name="dH"></param>
    ''' <param name="dS"></param>
    ''' <param name="bEnableHandles"></param>
    ''' <param name="lIDConfig">id della configurazione selezionata per l'inizializzazione</param>
    ''' <param name="bUserSection">Se utilizzare L'asolla autocalibrante Fenlevex</param>
    ''' <returns>shape del contenitore del pannello</returns>
    ''' <remarks></remarks>
    Public Function CreateNewPanelPartWithoutAssembly(ByVal objParent As Object,
                                       ByVal dL As Double,
                                       ByVal dH As Double,
                                       ByVal dS As Double,
                                       ByVal bEnableHandles As Boolean,
                                       ByVal lIDConfig As Long,
                                       Optional ByVal bUserSection As Boolean = False) As Object

        m_dblL = dL
        m_dblH = dH
        m_dblS = dS
        m_bPanelBySection = bUserSection
        ' inizializzo i due campi ad automatici
        m_bCodeAuto = True
        m_bDescrAuto = True

        Dim objPart As Object = Nothing

        ' (1) cerca la configurazione e le assegna le informazioni contenute nella configurazione
        If DataUtils.ApplyConfiguration(lIDConfig, Me) Then
            ' potrei aprire la maschera per chiedere i parametri mancanti
        End If

        ' (2) crea le parti di pannello
        CreatePanelPart(objParent, bEnableHandles, False)

        ' (3) crea e riempie le informazioni EDO
        AddEDOToElm()

        CreateNewPanelPartWithoutAssembly = m_objPartPanel
    End Function

    ''' <summary>
    ''' inizializza e crea un pannello partendo da l'id identificativo della configurazione
    ''' </summary>
    ''' <param name="objParent"></param>
    ''' <param name="dL"></param>
    ''' <param name="dH"></param>
    ''' <param name="dS"></param>
    ''' <param name="lIDConfig">id della configurazione selezionata per l'inizializzazione</param>
    ''' <returns>shape del contenitore del pannello</returns>
    ''' <remarks></remarks>
    Public Function CreateNewPanelPartAngular(ByVal objParent As Object,
                                       ByVal dL As Double,
                                       ByVal dH As Double,
                                       ByVal dS As Double,
                                       ByVal bReversed As Boolean,
                                       ByVal lIDConfig As Long) As Object
        m_dblL = dL
        m_dblH = dH
        m_dblS = dS
        ' Angular and L panels always set the section flag to True. None of them take a
        ' bUserSection argument.
        m_bPanelBySection = True
        ' inizializzo i due campi ad automatici
        m_bCodeAuto = True
        m_bDescrAuto = True
        Dim objPart As Object = Nothing

        ' (1) cerca la configurazione e le assegna le informazioni contenute nella configurazione
        If DataUtils.ApplyConfiguration(lIDConfig, Me) Then
            ' potrei aprire la maschera per chiedere i parametri mancanti
        End If

        ' (2) crea le parti di pannello
        CreateAngularPanelPart(objParent, bReversed, True)

        ' (3) crea e riempie le informazioni EDO
        AddEDOToElm()

        ' Returns the compound shape. The material overload below returns the assembly from
        ' CreateAngularPanelPart instead.
        CreateNewPanelPartAngular = m_objPartPanel
    End Function

    Public Function CreateNewPanelPartAngular(ByVal objParent As Object, ByVal dL As Double, ByVal dH As Double, ByVal dS As Double, ByVal bReversed As Boolean, Optional ByVal strMatCategory As String = "", Optional ByVal strMaterial As String = "", Optional ByVal strMaterialType As String = "") As Object
        m_dblL = dL
        m_dblH = dH
        m_dblS = dS
        m_bPanelBySection = True
        ' inizializzo i due campi ad automatici
        m_bCodeAuto = True
        m_bDescrAuto = True
        Dim objPart As Object = Nothing

        If strMaterial <> "" Then
            m_strMateriale = strMaterial
            m_strMaterialType = strMaterialType
            m_strCatMaterial = strMatCategory
            populatePanelInformations(strMatCategory, strMaterial, Me)
        End If

        ' (2) crea le parti di pannello
        objPart = CreateAngularPanelPart(objParent, bReversed, True)

        ' (3) crea e riempie le informazioni EDO
        AddEDOToElm()

        ' objPart is the container assembly, not m_objPartPanel. So the two overloads of this name
        ' return different objects for the same kind of panel.
        CreateNewPanelPartAngular = objPart
    End Function

    Public Function CreateNewPanelPartAngular1(ByVal objParent As Object,
                                       ByVal dL As Double,
                                       ByVal dH As Double,
                                       ByVal dS As Double,
                                       ByVal bReversed As Boolean,
                                       ByVal lIDConfig As Long) As Object
        m_dblL = dL
        m_dblH = dH
        m_dblS = dS
        m_bPanelBySection = True
        ' inizializzo i due campi ad automatici
        m_bCodeAuto = True
        m_bDescrAuto = True
        Dim objPart As Object = Nothing

        ' (1) cerca la configurazione e le assegna le informazioni contenute nella configurazione
        If DataUtils.ApplyConfiguration(lIDConfig, Me) Then
            ' potrei aprire la maschera per chiedere i parametri mancanti
        End If

        ' (2) crea le parti di pannello
        objPart = CreateAngularPanelPart1(objParent, bReversed, True, True)

        ' (3) crea e riempie le informazioni EDO
        AddEDOToElm()

        ' Returns the compound shape. The material overload returns the assembly instead.
        CreateNewPanelPartAngular1 = m_objPartPanel
    End Function

    Public Function CreateNewPanelPartAngular1(ByVal objParent As Object,
                                       ByVal dL As Double,
                                       ByVal dH As Double,
                                       ByVal dS As Double,
                                       ByVal bReversed As Boolean,
                                       Optional ByVal strMatCategory As String = "",
                                       Optional ByVal strMaterial As String = "",
                                       Optional ByVal strMaterialType As String = "") As Object
        m_dblL = dL
        m_dblH = dH
        m_dblS = dS
        m_bPanelBySection = True
        ' inizializzo i due campi ad automatici
        m_bCodeAuto = True
        m_bDescrAuto = True
        Dim objPart As Object = Nothing

        If strMaterial <> "" Then
            m_strMateriale = strMaterial
            m_strMaterialType = strMaterialType
            m_strCatMaterial = strMatCategory
            populatePanelInformations(strMatCategory, strMaterial, Me)
        End If

        ' (2) crea le parti di pannello
        objPart = CreateAngularPanelPart1(objParent, bReversed, True, True)

        ' (3) crea e riempie le informazioni EDO
        AddEDOToElm()

        ' Returns the assembly from CreateAngularPanelPart1.
        CreateNewPanelPartAngular1 = objPart
    End Function

    Public Function CreateNewPanelPartAngular1WithoutAssembly(ByVal objParent As Object,
                                       ByVal dL As Double,
                                       ByVal dH As Double,
                                       ByVal dS As Double,
                                       ByVal bReversed As Boolean,
                                       ByVal lIDConfig As Long) As Object
        ' inizializzo i due campi ad automatici
        m_bCodeAuto = True
        m_bDescrAuto = True
        m_dblL = dL
        m_dblH = dH
        m_dblS = dS
        m_bPanelBySection = True
        Dim objPart As Object = Nothing

        ' (1) cerca la configurazione e le assegna le informazioni contenute nella configurazione
        If DataUtils.ApplyConfiguration(lIDConfig, Me) Then
            ' potrei aprire la maschera per chiedere i parametri mancanti
        End If

        ' (2) crea le parti di pannello
        objPart = CreateAngularPanelPart1(objParent, bReversed, False, True)

        ' (3) crea e riempie le informazioni EDO
        AddEDOToElm()

        ' Returns the compound shape. The material overload below returns objParent, the
        ' container.
        CreateNewPanelPartAngular1WithoutAssembly = m_objPartPanel
    End Function

    Public Function CreateNewPanelPartAngular1WithoutAssembly(ByVal objParent As Object,
                                       ByVal dL As Double,
                                       ByVal dH As Double,
                                       ByVal dS As Double,
                                       ByVal bReversed As Boolean,
                                       Optional ByVal strMatCategory As String = "",
                                       Optional ByVal strMaterial As String = "",
                                       Optional ByVal strMaterialType As String = "") As Object
        m_dblL = dL
        m_dblH = dH
        m_dblS = dS
        m_bPanelBySection = True
        ' inizializzo i due campi ad automatici
        m_bCodeAuto = True
        m_bDescrAuto = True
        Dim objPart As Object = Nothing

        If strMaterial <> "" Then
            m_strMateriale = strMaterial
            m_strMaterialType = strMaterialType
            m_strCatMaterial = strMatCategory
            populatePanelInformations(m_strCatMaterial, strMaterial, Me)
        End If

        ' (2) crea le parti di pannello
        objPart = CreateAngularPanelPart1(objParent, bReversed, False, True)

        ' (3) crea e riempie le informazioni EDO
        AddEDOToElm()

        ' With bCreateAssembly False, objPart is objParent itself.
        CreateNewPanelPartAngular1WithoutAssembly = objPart
    End Function

    Public Function CreateNewPanelPartL(ByVal objParent As Object,
                                       ByVal dL As Double,
                                       ByVal dH As Double,
                                       ByVal dS As Double,
                                       ByVal bReversed As Boolean,
                                       ByVal lIDConfig As Long) As Object
        ' inizializzo i due campi ad automatici
        m_bCodeAuto = True
        m_bDescrAuto = True
        m_dblL = dL
        m_dblH = dH
        m_dblS = dS
        m_bPanelBySection = True
        Dim objPart As Object = Nothing

        ' (1) cerca la configurazione e le assegna le informazioni contenute nella configurazione
        If DataUtils.ApplyConfiguration(lIDConfig, Me) Then
            ' potrei aprire la maschera per chiedere i parametri mancanti
        End If

        ' (2) crea le parti di pannello
        objPart = CreatePanelPartL(objParent, bReversed, True)

        ' (3) crea e riempie le informazioni EDO
        AddEDOToElm()

        ' Returns the compound shape. The material overload returns the assembly.
        CreateNewPanelPartL = m_objPartPanel
    End Function

    Public Function CreateNewPanelPartL(ByVal objParent As Object,
                                       ByVal dL As Double,
                                       ByVal dH As Double,
                                       ByVal dS As Double,
                                       ByVal bReversed As Boolean,
                                       Optional ByVal strMatCategory As String = "",
                                       Optional ByVal strMaterial As String = "",
                                       Optional ByVal strMaterialType As String = "") As Object
        m_dblL = dL
        m_dblH = dH
        m_dblS = dS
        m_bPanelBySection = True
        ' inizializzo i due campi ad automatici
        m_bCodeAuto = True
        m_bDescrAuto = True
        Dim objPart As Object = Nothing

        If strMaterial <> "" Then
            m_strMateriale = strMaterial
            m_strMaterialType = strMaterialType
            m_strCatMaterial = strMatCategory
            populatePanelInformations(strMatCategory, strMaterial, Me)
        End If

        ' (2) crea le parti di pannello
        objPart = CreatePanelPartL(objParent, bReversed, True)

        ' (3) crea e riempie le informazioni EDO
        AddEDOToElm()

        ' Returns the assembly from CreatePanelPartL.
        CreateNewPanelPartL = objPart
    End Function

    ''' <summary>
    ''' inizializza e crea un pannello con la lunghezza, altezza e spessore passati come paramentri
    ''' questo è il metodo di base  - non va a cercare configurazioni e non apre i form di dettaglio
    ''' da chiamare utilizzando l'accesso standard di IRONCAD (tabella Dispositivi) e la
    ''' IxnoVio.xml
    ''' </summary>
    ''' <param name="objParent"></param>
    ''' <param name="dL"></param>
    ''' <param name="dH"></param>
    ''' <param name="dS"></param>
    ''' <param name="bUserSection">Se utilizzare L'asolla autocalibrante Fenlevex</param>
    ''' <param name="bEnableHandles"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateNewPanelDoorPart(ByVal objParent As Object,
                                       ByVal dL As Double,
                                       ByVal dH As Double,
                                       ByVal dS As Double,
                                       ByVal bEnableHandles As Boolean,
                                       Optional ByVal bUserSection As Boolean = False,
                                       Optional ByVal strMatCategory As String = "",
                                       Optional ByVal strMaterial As String = "",
                                       Optional ByVal strMaterialType As String = "") As Object
        m_bPanelBySection = bUserSection
        ' Once set, this flag stays True on this instance. None of the other creation methods here
        ' reset it, so any later panel built with the same Pannello still carries it.
        m_bPanelAssDoor = True

        m_dblL = dL
        m_dblH = dH
        m_dblS = dS
        ' inizializzo i due campi ad automatici
        m_bCodeAuto = True
        m_bDescrAuto = True

        If strMaterial <> "" Then
            m_strMateriale = strMaterial
            m_strMaterialType = strMaterialType
            m_strCatMaterial = strMatCategory
            populatePanelInformations(m_strCatMaterial, strMaterial, Me)
        End If

        ' Door panels go through the same build path as flat panels. Only the flag set above tells
        ' them apart in this method.
        CreatePanelPart(objParent, bEnableHandles, True)

        AddEDOToElm()

        CreateNewPanelDoorPart = m_objPartPanel
    End Function

#End Region

End Class
