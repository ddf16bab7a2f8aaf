#pragma warning disable 1591

namespace interop.ICApiIronCAD
{
    using System;
    using System.Runtime.InteropServices;
    
    
    [System.Runtime.InteropServices.Guid("F20F2411-05C4-4CA6-B2B4-5DB29531EDD7")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public partial interface IZPart {
        
        /// <summary>
        /// Returns an interface pointer wrapped by the runtime; the bool argument has no MarshalAs,
        /// so COM interop sends it as a VARIANT_BOOL, where true is -1 and false is 0.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        interop.ICApiIronCAD.ZBody GetBody([System.Runtime.InteropServices.In] bool vbForceLoad);
        
        /// <summary>
        /// No PreserveSig is set, so a failing HRESULT from the native side is thrown as an
        /// exception in the caller instead of being returned.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        void Regenerate();
        
        /// <summary>
        /// Getter and setter share DispId 13 because a COM property is one dispatch member with
        /// separate get and put accessors; assigning null passes a null BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(13)]
        string BOMPartNumber {
            // The returned BSTR is copied into a managed string and the marshaler releases the
            // native copy, so the caller is left holding only the managed string.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(13)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(13)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Marshaled the same way as BOMPartNumber, with strings crossing as BSTRs in both
        /// directions, but under its own DispId 14.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(14)]
        string BOMDescription {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(14)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(14)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
    }

    [System.Runtime.InteropServices.Guid("EEB2CA14-F3FE-429A-84FB-5A7FEEEA5A92")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public partial interface IZPattern {
        
        /// <summary>
        /// Read-only: only a getter is declared, so code that tries to assign this property from
        /// managed code does not compile.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        interop.ICApiIronCAD.ZArray MasterShapesZArray {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(1)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// The argument is passed as its IUnknown pointer, so any COM object can be given without
        /// first casting it to a particular interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        interop.ICApiIronCAD.ZArray GetSlavesForGivenMasterZArray([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object piMaster);
        
        /// <summary>
        /// Counts go through SetNumber and GetNumber as int, and distances through SetDistance and
        /// GetDistance as double. Each call is keyed by an eZPatternParamType member, and that
        /// member's integer value is what reaches the native side.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        void SetNumber([System.Runtime.InteropServices.In()] interop.ICApiIronCAD.eZPatternParamType eType, [System.Runtime.InteropServices.In()] int nVal);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        int GetNumber([System.Runtime.InteropServices.In()] interop.ICApiIronCAD.eZPatternParamType eType);
        
        /// <summary>
        /// fDistance is a plain double passed by value; no unit conversion or range check happens
        /// on the managed side.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        void SetDistance([System.Runtime.InteropServices.In()] interop.ICApiIronCAD.eZPatternParamType eType, [System.Runtime.InteropServices.In()] double fDistance);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        double GetDistance([System.Runtime.InteropServices.In()] interop.ICApiIronCAD.eZPatternParamType eType);
    }

    /// <summary>
    /// Signature for a parameterless event; a handler returns nothing to the native code that
    /// raised it.
    /// </summary>
    public delegate void _IZCommandEvents_OnClickEventHandler();

    /// <summary>
    /// pvbOverride is an out parameter, so C# requires every handler to assign it before returning.
    /// The position and the item text arrive as inputs, with the text marshaled from a BSTR.
    /// </summary>
    public delegate void _IZCommandEvents_OnComboBoxSelectItemEventHandler([System.Runtime.InteropServices.In] int pos, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string bstrItem, out bool pvbOverride);

    public delegate void _IZCommandEvents_OnUpdateEventHandler();

    /// <summary>
    /// Values run from 0 through 50 without gaps, and each one is sent to or compared with the
    /// native side as its integer, so renumbering a member changes which element type the code
    /// refers to.
    /// </summary>
    public enum eZElementType {
        
        /// <summary>
        /// Z_ELEMENT_UNDEFINED shares this value 0, so one switch cannot have separate case labels
        /// for both names. Enum.ToString on 0 yields one of the two names, and which one is not
        /// guaranteed.
        /// </summary>
        Z_ELEMENT_UNKNOWN = 0,
        
        /// <summary>The type of the scene's root, the parent of its top-level elements.</summary>
        Z_ELEMENT_UNDEFINED = Z_ELEMENT_UNKNOWN,
        
        Z_ELEMENT_PART = 1,
        
        Z_ELEMENT_ASSEMBLY = 2,
        
        Z_ELEMENT_FEATURE_COMPOUND = 3,
        
        Z_ELEMENT_FEATURE_EXTRUDE = 4,
        
        Z_ELEMENT_FEATURE_SWEEP = 5,
        
        Z_ELEMENT_FEATURE_SPIN = 6,
        
        Z_ELEMENT_FEATURE_LOFT = 7,
        
        Z_ELEMENT_FEATURE_BLEND = 8,
        
        Z_ELEMENT_FEATURE_CHAMFER = 9,
        
        Z_ELEMENT_FEATURE_BREP = 10,
        
        Z_ELEMENT_FEATURE_SHELL = 11,
        
        Z_ELEMENT_FEATURE_RULE_SURFACE = 12,
        
        Z_ELEMENT_FEATURE_EDGE_SURFACE = 13,
        
        Z_ELEMENT_FEATURE_MESH_SURFACE = 14,
        
        Z_ELEMENT_FEATURE_SPIN_SURFACE = 15,
        
        Z_ELEMENT_FEATURE_LOFT_SURFACE = 16,
        
        Z_ELEMENT_FEATURE_SWEEP_SURFACE = 17,
        
        Z_ELEMENT_WIRE = 18,
        
        Z_ELEMENT_PROFILE = 19,
        
        Z_ELEMENT_SHEETMETAL_PART = 20,
        
        Z_ELEMENT_SHEETMETAL_STOCK = 21,
        
        Z_ELEMENT_SHEETMETAL_BEND = 22,
        
        Z_ELEMENT_TECHDWG_VIEW = 23,
        
        Z_ELEMENT_TECHDWG_BOM = 24,
        
        Z_ELEMENT_FACET_PART = 25,
        
        Z_ELEMENT_FEATURE_FILLET_SURFACE = 26,
        
        Z_ELEMENT_FEATURE_EXTEND_SURFACE = 27,
        
        Z_ELEMENT_WIRE_PART = 28,
        
        Z_ELEMENT_PROFILE_PART = 29,
        
        Z_ELEMENT_SHEETMETAL_PUNCH = 30,
        
        Z_ELEMENT_SHEETMETAL_FORM = 31,
        
        Z_ELEMENT_PATTERN = 32,
        
        Z_ELEMENT_FEATURE_PATCH_SURFACE = 33,
        
        Z_ELEMENT_FEATURE_FACE_BLEND = 34,
        
        Z_ELEMENT_FEATURE_DRAFT = 35,
        
        Z_ELEMENT_FEATURE_SPLIT = 36,
        
        Z_ELEMENT_TECHDWG_TEXT = 37,
        
        Z_ELEMENT_SECTION_TOOL = 38,
        
        Z_ELEMENT_ASSEMBLY_FEAT_CONTAINER = 39,
        
        Z_ELEMENT_3DPROCESSMODEL = 40,
        
        Z_ELEMENT_SHEETMETAL_CURVESTOCK = 41,
        
        Z_ELEMENT_SHEETMETAL_CONIC = 42,
        
        Z_ELEMENT_SHEETMETAL_LOFT = 43,
        
        Z_ELEMENT_FEATURE_PATTERN = 44,
        
        Z_ELEMENT_TECHDWG_TABLE = 45,
        
        Z_ELEMENT_TECHDWG_REVISION_TBL = 46,
        
        Z_ELEMENT_TECHDWG_REVISION_TAG = 47,
        
        Z_ELEMENT_REFERENCE_2D_IMPORT = 48,
        
        Z_ELEMENT_SHEETMETAL_PUNCHBEND = 49,

        /// <summary>
        /// This is the highest member at 50; a value above it read back from native code has no
        /// name here and prints as its number.
        /// </summary>
        Z_ELEMENT_SHEETMETAL_SKETCHBEND = 50,
    }

    public enum eZElementState {
        
        Z_SUPPRESSED = 0,
        
        Z_INVALID = 1,
        
        Z_HIDDEN = 2,
        
        Z_NOFACE = 3,
        
        Z_VALID = 4,
        
        /// <summary>
        /// 268435456 is 0x10000000, a single bit far above the sequential states 0 to 4. Because
        /// the enum has no Flags attribute, a value that combines this bit with another state
        /// prints as a plain number rather than as names.
        /// </summary>
        Z_LINKED = 268435456,
    }
    
    /// <summary>
    /// Sequential values 0 to 2, with 0 as the member a default-initialized field of this type
    /// holds.
    /// </summary>
    public enum eZDocType {
        
        Z_DOC_UNKNOWN = 0,
        
        Z_SCENE = 1,
        
        Z_DRAWING = 2,
    }

    /// <summary>
    /// Values 1 and 2 are distinct bits, so both can be ORed into 3; without a Flags attribute, 3
    /// prints as a number rather than as both names.
    /// </summary>
    public enum eZDirtyFlag {

        Z_DIRTY_GRAPHICS = 1,
        
        Z_DIRTY_GEOMETRY = 2,
    }

    /// <summary>
    /// Each member is its predecessor plus one, giving Z_NONE 0, Z_UNITE 1, Z_SUBTRACT 2,
    /// Z_INTERSECT 3, Z_TRIM 4 and Z_STITCH 5. Inserting a member mid-chain would shift every later
    /// value.
    /// </summary>
    public enum eZOperationType {
        
        Z_NONE = 0,
        
        Z_UNITE = Z_NONE + 1,
        
        Z_SUBTRACT = Z_UNITE + 1,
        
        Z_INTERSECT = Z_SUBTRACT + 1,
        
        Z_TRIM = Z_INTERSECT + 1,
        
        Z_STITCH = Z_TRIM + 1,
    }

    /// <summary>
    /// The members are chained the same way from 0: the linear pair is 0 and 1, the bilinear
    /// members are 2 to 6, and the circular members are 7 to 9, so Z_PPT_CIRCULAR_RADIUS is 9.
    /// Moving or inserting one shifts every later value.
    /// </summary>
    public enum eZPatternParamType {
        
        Z_PPT_LINEAR_NUMBER = 0,
        
        Z_PPT_LINEAR_DISTANCE = Z_PPT_LINEAR_NUMBER + 1,
        
        Z_PPT_BILINEAR_NUMBER1 = Z_PPT_LINEAR_DISTANCE + 1,
        
        Z_PPT_BILINEAR_NUMBER2 = Z_PPT_BILINEAR_NUMBER1 + 1,
        
        Z_PPT_BILINEAR_DISTANCE1 = Z_PPT_BILINEAR_NUMBER2 + 1,
        
        Z_PPT_BILINEAR_DISTANCE2 = Z_PPT_BILINEAR_DISTANCE1 + 1,
        
        Z_PPT_BILINEAR_STAGGER = Z_PPT_BILINEAR_DISTANCE2 + 1,
        
        Z_PPT_CIRCULAR_NUMBER = Z_PPT_BILINEAR_STAGGER + 1,
        
        Z_PPT_CIRCULAR_ANGLE = Z_PPT_CIRCULAR_NUMBER + 1,
        
        Z_PPT_CIRCULAR_RADIUS = Z_PPT_CIRCULAR_ANGLE + 1,
    }

    [System.Runtime.InteropServices.Guid("98A2892F-85B1-4572-9D6C-E8C2596E312F")]
    [ComImport()]
    public partial interface IZRibbonComboBox {
        
        /// <summary>
        /// bstrItem has MarshalAs BStr but no In attribute; a string parameter is still marshaled
        /// in-only by default, so a native change to the text is not seen by the caller.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        void InsertItem([System.Runtime.InteropServices.In] int pos, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string bstrItem);
        
        /// <summary>
        /// CurSel is read-write under DispId 3 and Count is read-only under DispId 4; nothing on
        /// the managed side checks a CurSel value against Count.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        int CurSel {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(3)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(3)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        int Count {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(4)]
            get;
        }
    }

    [System.Runtime.InteropServices.Guid("C672176C-5685-4009-8B58-24CBFF5D4EF2")]
    [ComImport()]
    public partial interface IZSizeBox {

        /// <summary>
        /// Three double properties under DispIds 1, 2 and 3; each setter passes its value straight
        /// through, with no range check in managed code.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        double Length {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(1)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(1)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        double Width {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(2)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(2)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        double Height {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(3)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(3)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
    }

    [System.Runtime.InteropServices.Guid("3EF4AD5F-BE10-4A79-868B-CCFFBB2405B8")]
    [ComImport()]
    public partial interface IZSelectionMgr {

        /// <summary>
        /// Struct marshaling means the native result is a VARIANT converted to an object. The
        /// caller must test and cast its runtime type; for example, a VARIANT holding a SAFEARRAY
        /// arrives as a managed array.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetSelectedElements();
    }

    [System.Runtime.InteropServices.Guid("3845C6DA-89D6-43F7-8B10-4BE36E0E758B")]
    [ComImport()]
    public partial interface IZSceneDoc {

        /// <summary>
        /// Returned as a VARIANT converted to object, so the caller checks its runtime type;
        /// GetChildrenElementsCount gives a count without converting that VARIANT.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetChildElements();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(13)]
        int GetChildrenElementsCount();
        
        /// <summary>
        /// GetNextChild takes no argument and the caller holds no position, so where the walk over
        /// children currently stands is kept by the native document object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(20)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IZElement GetFirstChild();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(21)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IZElement GetNextChild();

        /// <summary>
        /// Read-only; the getter returns an interface pointer that the runtime wraps for managed
        /// use.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(23)]
        ZSelectionMgr SelectionMgr {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(23)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Takes no arguments; as with the other methods here, a failing HRESULT is raised as an
        /// exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(32)]
        void Update();
        
        /// <summary>
        /// UpdateGraphics and UpdateBrowser both take a uint, so any enum value passed as options
        /// must be cast explicitly, since C# has no implicit enum-to-uint conversion.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(77)]
        void UpdateGraphics([System.Runtime.InteropServices.In] uint options);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(78)]
        void UpdateBrowser([System.Runtime.InteropServices.In] uint options);
    }

    [System.Runtime.InteropServices.Guid("75DCDA23-5D9E-4D01-8049-2CFC7A1D40F9")]
    [ComImport()]
    public partial interface IZSceneElement {

        /// <summary>
        /// Returns a plain int, so a caller can learn the count without converting the VARIANT that
        /// GetInternallyLinkedElements returns.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        int GetInternallyLinkedElementsCount();
        
        /// <summary>
        /// Like the scene's child list, this result is a VARIANT converted to object, and the
        /// caller inspects its runtime type before using it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetInternallyLinkedElements();
    }
}
#pragma warning restore 1591
