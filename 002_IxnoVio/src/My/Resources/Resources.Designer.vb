Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("IxnoVio.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property accept_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("accept_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ang_dir_DX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ang_dir_DX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ang_dir_DX1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ang_dir_DX1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ang_dir_SX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ang_dir_SX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ang_parall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ang_parall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ang_perp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ang_perp", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ApplyTreatment() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ApplyTreatment", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property base_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("base_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BorderRef() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BorderRef", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bordo_inf_00() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bordo_inf_00", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bordo_inf_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bordo_inf_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bordo_inf_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bordo_inf_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bordo_inf_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bordo_inf_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bordo_sup_00() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bordo_sup_00", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bordo_sup_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bordo_sup_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bordo_sup_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bordo_sup_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bordo_sup_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bordo_sup_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property cancel_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cancel_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property cancel_161() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cancel_161", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property chanfer_end_down() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chanfer_end_down", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property chanfer_end_down_DX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chanfer_end_down_DX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property chanfer_end_down_SX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chanfer_end_down_SX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property chanfer_end_up() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chanfer_end_up", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property chanfer_end_up_DX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chanfer_end_up_DX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property chanfer_end_up_SX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chanfer_end_up_SX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property chanfer_lat_DX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chanfer_lat_DX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property chanfer_lat_DX_D() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chanfer_lat_DX_D", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property chanfer_lat_DX_U() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chanfer_lat_DX_U", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property chanfer_lat_SX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chanfer_lat_SX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property chanfer_lat_SX_D() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chanfer_lat_SX_D", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property chanfer_lat_SX_U() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chanfer_lat_SX_U", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property color_swatch() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("color_swatch", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property config() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("config", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property config_db() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("config_db", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property config_del() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("config_del", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CoverRef() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CoverRef", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CoverRef1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CoverRef1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dir1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dir1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dir2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dir2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fianco_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fianco_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property folder_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property folder_delete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder_delete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property folder_open() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder_open", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property HWL_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("HWL_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property HWL_remove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("HWL_remove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property lock() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lock", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property luchetto() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("luchetto", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property panel_border() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("panel_border", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property panel_cover() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("panel_cover", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property panel_off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("panel_off", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property panel_on() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("panel_on", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pannello96x96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pannello96x96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pannello96x961() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pannello96x961", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pannelloBORDER96x96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pannelloBORDER96x96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pannelloCOVER96x96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pannelloCOVER96x96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pannellocurvo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pannellocurvo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pannellocurvo96x96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pannellocurvo96x96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pannelloVENAH96x96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pannelloVENAH96x96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pannelloVENAL96x96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pannelloVENAL96x96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property schiena_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("schiena_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property setting_tools() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("setting_tools", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a ALONG H.
        '''</summary>
        Friend ReadOnly Property SN_ALONG_H() As String
            Get
                Return ResourceManager.GetString("SN_ALONG_H", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a ALONG L.
        '''</summary>
        Friend ReadOnly Property SN_ALONG_l() As String
            Get
                Return ResourceManager.GetString("SN_ALONG_l", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a ERROR: BORDER WITH INVALID FACE AND ELEMENT.
        '''</summary>
        Friend ReadOnly Property SN_BAD_ELEMENTS() As String
            Get
                Return ResourceManager.GetString("SN_BAD_ELEMENTS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a ERROR: SELECTION IS NOT VALID AS THICKNESS.
        '''</summary>
        Friend ReadOnly Property SN_BADFACESELECTION() As String
            Get
                Return ResourceManager.GetString("SN_BADFACESELECTION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a ERROR: THE SELECTED BORDERS ARE INVALID.
        '''</summary>
        Friend ReadOnly Property SN_BADSELECTION() As String
            Get
                Return ResourceManager.GetString("SN_BADSELECTION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a BORDER NAME.
        '''</summary>
        Friend ReadOnly Property SN_BORDERNAME() As String
            Get
                Return ResourceManager.GetString("SN_BORDERNAME", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a BORDERS.
        '''</summary>
        Friend ReadOnly Property SN_BORDERS() As String
            Get
                Return ResourceManager.GetString("SN_BORDERS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a CATEGORY.
        '''</summary>
        Friend ReadOnly Property SN_CATEGORY() As String
            Get
                Return ResourceManager.GetString("SN_CATEGORY", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a CHECKING OK.
        '''</summary>
        Friend ReadOnly Property SN_CHECK_OK() As String
            Get
                Return ResourceManager.GetString("SN_CHECK_OK", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a CONFIGURATION.
        '''</summary>
        Friend ReadOnly Property SN_CONFIGURATION() As String
            Get
                Return ResourceManager.GetString("SN_CONFIGURATION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a CONFIGURATIONS.
        '''</summary>
        Friend ReadOnly Property SN_CONFIGURATIONS() As String
            Get
                Return ResourceManager.GetString("SN_CONFIGURATIONS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a CONFIRM CONFIGURATION DELETE.
        '''</summary>
        Friend ReadOnly Property SN_CONFIRMDELETECONFIG() As String
            Get
                Return ResourceManager.GetString("SN_CONFIRMDELETECONFIG", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a COVER NAME.
        '''</summary>
        Friend ReadOnly Property SN_COVERNAME() As String
            Get
                Return ResourceManager.GetString("SN_COVERNAME", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a COVERS.
        '''</summary>
        Friend ReadOnly Property SN_COVERS() As String
            Get
                Return ResourceManager.GetString("SN_COVERS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a CURVED.
        '''</summary>
        Friend ReadOnly Property SN_CURVED() As String
            Get
                Return ResourceManager.GetString("SN_CURVED", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a CUSTOM INFO.
        '''</summary>
        Friend ReadOnly Property SN_CUSTOMINFO() As String
            Get
                Return ResourceManager.GetString("SN_CUSTOMINFO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a WOULD YOU LIKE TO DELETE SELECTED CATEGORY?.
        '''</summary>
        Friend ReadOnly Property SN_DELETECATEGORY() As String
            Get
                Return ResourceManager.GetString("SN_DELETECATEGORY", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a WOULD YOU LIKE TO DELETE SELECTED MATERIAL?.
        '''</summary>
        Friend ReadOnly Property SN_DELETEMATERIAL() As String
            Get
                Return ResourceManager.GetString("SN_DELETEMATERIAL", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a DESCRIPTION.
        '''</summary>
        Friend ReadOnly Property SN_DESCRIPTION() As String
            Get
                Return ResourceManager.GetString("SN_DESCRIPTION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a DISCARD.
        '''</summary>
        Friend ReadOnly Property SN_DISCARD() As String
            Get
                Return ResourceManager.GetString("SN_DISCARD", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a ERROR SAVING THICKNESS MATERIALS.
        '''</summary>
        Friend ReadOnly Property SN_ERRORSAVINGTHICKNESS() As String
            Get
                Return ResourceManager.GetString("SN_ERRORSAVINGTHICKNESS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a ERROR SAVING PANEL TYPOLOGIES.
        '''</summary>
        Friend ReadOnly Property SN_ERRORSAVINGTYPES() As String
            Get
                Return ResourceManager.GetString("SN_ERRORSAVINGTYPES", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a EXTRADATA.
        '''</summary>
        Friend ReadOnly Property SN_EXTRADATA() As String
            Get
                Return ResourceManager.GetString("SN_EXTRADATA", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a GRAIN DIRECTION.
        '''</summary>
        Friend ReadOnly Property SN_GRAINDIRECTION() As String
            Get
                Return ResourceManager.GetString("SN_GRAINDIRECTION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a GROUP.
        '''</summary>
        Friend ReadOnly Property SN_GROUP() As String
            Get
                Return ResourceManager.GetString("SN_GROUP", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a IN ADDICTION.
        '''</summary>
        Friend ReadOnly Property SN_INADDICTION() As String
            Get
                Return ResourceManager.GetString("SN_INADDICTION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a MATERIAL.
        '''</summary>
        Friend ReadOnly Property SN_MATERIAL() As String
            Get
                Return ResourceManager.GetString("SN_MATERIAL", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a MATERIAL TYPE.
        '''</summary>
        Friend ReadOnly Property SN_MATERIALTYPE() As String
            Get
                Return ResourceManager.GetString("SN_MATERIALTYPE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a MM QUAD.
        '''</summary>
        Friend ReadOnly Property SN_ML() As String
            Get
                Return ResourceManager.GetString("SN_ML", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a MQ.
        '''</summary>
        Friend ReadOnly Property SN_MQ() As String
            Get
                Return ResourceManager.GetString("SN_MQ", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NEW MATERIAL.
        '''</summary>
        Friend ReadOnly Property SN_NEWMATERIAL() As String
            Get
                Return ResourceManager.GetString("SN_NEWMATERIAL", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NO AVAILABLE SETTINGS FOR BORDERS.
        '''</summary>
        Friend ReadOnly Property SN_NOBORDERSETTING() As String
            Get
                Return ResourceManager.GetString("SN_NOBORDERSETTING", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NO CONFIGURATION FOUND.
        '''</summary>
        Friend ReadOnly Property SN_NOCONFIG() As String
            Get
                Return ResourceManager.GetString("SN_NOCONFIG", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NONE.
        '''</summary>
        Friend ReadOnly Property SN_NONE() As String
            Get
                Return ResourceManager.GetString("SN_NONE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a NO ELEMENT SELCTED AS THICKNESS.
        '''</summary>
        Friend ReadOnly Property SN_NOSELECTION() As String
            Get
                Return ResourceManager.GetString("SN_NOSELECTION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a ORDER.
        '''</summary>
        Friend ReadOnly Property SN_ORDER() As String
            Get
                Return ResourceManager.GetString("SN_ORDER", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a SIZE PENALTY FOR SIDE B. TOP/BOTTOM.
        '''</summary>
        Friend ReadOnly Property SN_OVERDIM0() As String
            Get
                Return ResourceManager.GetString("SN_OVERDIM0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a SIZE PENALTY FOR SIDE A. LEFT/RIGHT.
        '''</summary>
        Friend ReadOnly Property SN_OVERDIM1() As String
            Get
                Return ResourceManager.GetString("SN_OVERDIM1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a SIZE PENALTY FOR CORNER TOP/BOTTOM.
        '''</summary>
        Friend ReadOnly Property SN_OVERDIM2() As String
            Get
                Return ResourceManager.GetString("SN_OVERDIM2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a SIZE PENALTY FOR SIDE H. HEIGHT.
        '''</summary>
        Friend ReadOnly Property SN_OVERDIMH() As String
            Get
                Return ResourceManager.GetString("SN_OVERDIMH", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a SIZE PENALTY TOP AND BOTTOM.
        '''</summary>
        Friend ReadOnly Property SN_OVERDIML() As String
            Get
                Return ResourceManager.GetString("SN_OVERDIML", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a SIZE PENALTY FOR SIDE S. WIDTH.
        '''</summary>
        Friend ReadOnly Property SN_OVERDIMS() As String
            Get
                Return ResourceManager.GetString("SN_OVERDIMS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a PANEL NAME.
        '''</summary>
        Friend ReadOnly Property SN_PANELNAME() As String
            Get
                Return ResourceManager.GetString("SN_PANELNAME", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a PANELS.
        '''</summary>
        Friend ReadOnly Property SN_PANELS() As String
            Get
                Return ResourceManager.GetString("SN_PANELS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a STANDARD.
        '''</summary>
        Friend ReadOnly Property SN_PANELSTD() As String
            Get
                Return ResourceManager.GetString("SN_PANELSTD", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a USER.
        '''</summary>
        Friend ReadOnly Property SN_PANELUSR() As String
            Get
                Return ResourceManager.GetString("SN_PANELUSR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a PIECES.
        '''</summary>
        Friend ReadOnly Property SN_PIECES() As String
            Get
                Return ResourceManager.GetString("SN_PIECES", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a PRICE.
        '''</summary>
        Friend ReadOnly Property SN_PRICE() As String
            Get
                Return ResourceManager.GetString("SN_PRICE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a SKIRTING.
        '''</summary>
        Friend ReadOnly Property SN_SKIRTING() As String
            Get
                Return ResourceManager.GetString("SN_SKIRTING", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a STANDARD.
        '''</summary>
        Friend ReadOnly Property SN_STANDARD() As String
            Get
                Return ResourceManager.GetString("SN_STANDARD", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a TAB.
        '''</summary>
        Friend ReadOnly Property SN_TAB() As String
            Get
                Return ResourceManager.GetString("SN_TAB", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a BORDER MANAGER.
        '''</summary>
        Friend ReadOnly Property SN_TAB_BORDER() As String
            Get
                Return ResourceManager.GetString("SN_TAB_BORDER", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a BORDERS.
        '''</summary>
        Friend ReadOnly Property SN_TAB_BORDERS() As String
            Get
                Return ResourceManager.GetString("SN_TAB_BORDERS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a CUSTOM ELEMENT CONFIG. LIST.
        '''</summary>
        Friend ReadOnly Property SN_TAB_CONFIGURATIONS() As String
            Get
                Return ResourceManager.GetString("SN_TAB_CONFIGURATIONS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a COVER MANAGER.
        '''</summary>
        Friend ReadOnly Property SN_TAB_COVER() As String
            Get
                Return ResourceManager.GetString("SN_TAB_COVER", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a COVERS.
        '''</summary>
        Friend ReadOnly Property SN_TAB_COVERS() As String
            Get
                Return ResourceManager.GetString("SN_TAB_COVERS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a DIMENSION.
        '''</summary>
        Friend ReadOnly Property SN_TAB_DIMENSION() As String
            Get
                Return ResourceManager.GetString("SN_TAB_DIMENSION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a INFO.
        '''</summary>
        Friend ReadOnly Property SN_TAB_INFO() As String
            Get
                Return ResourceManager.GetString("SN_TAB_INFO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a PANEL MANAGER.
        '''</summary>
        Friend ReadOnly Property SN_TAB_PANEL() As String
            Get
                Return ResourceManager.GetString("SN_TAB_PANEL", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a SECTIONING.
        '''</summary>
        Friend ReadOnly Property SN_TAB_SECTIONING() As String
            Get
                Return ResourceManager.GetString("SN_TAB_SECTIONING", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a TREATMENT.
        '''</summary>
        Friend ReadOnly Property SN_TAB_TREATMENT() As String
            Get
                Return ResourceManager.GetString("SN_TAB_TREATMENT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a TEXTURE.
        '''</summary>
        Friend ReadOnly Property Sn_TEXTURE() As String
            Get
                Return ResourceManager.GetString("Sn_TEXTURE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a THICKNESS.
        '''</summary>
        Friend ReadOnly Property SN_THICKNESS() As String
            Get
                Return ResourceManager.GetString("SN_THICKNESS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a TRANSPARENCY.
        '''</summary>
        Friend ReadOnly Property SN_TRANSPARENCY() As String
            Get
                Return ResourceManager.GetString("SN_TRANSPARENCY", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a TYPE.
        '''</summary>
        Friend ReadOnly Property SN_TYPE() As String
            Get
                Return ResourceManager.GetString("SN_TYPE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a U.M..
        '''</summary>
        Friend ReadOnly Property SN_UNITOFMEASURE() As String
            Get
                Return ResourceManager.GetString("SN_UNITOFMEASURE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a UNIT PRICE.
        '''</summary>
        Friend ReadOnly Property SN_UNITPRICE() As String
            Get
                Return ResourceManager.GetString("SN_UNITPRICE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a WOULD YOU LIKE TO SAVE YOUR CHANGES?.
        '''</summary>
        Friend ReadOnly Property SN_WOULDYOUSAVECHANGES() As String
            Get
                Return ResourceManager.GetString("SN_WOULDYOUSAVECHANGES", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a WRONG VALUES EDITED.
        '''</summary>
        Friend ReadOnly Property SN_WRONGVALUE() As String
            Get
                Return ResourceManager.GetString("SN_WRONGVALUE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property texture_folder() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("texture_folder", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property TreeAss() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TreeAss", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property TreeError() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TreeError", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property TreePart() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TreePart", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property unlock() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("unlock", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
