using System;

namespace interop.ICApiIronCAD
{
    /// <summary>
    /// IZAddinServer Interface
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("2C08D687-3532-4f9b-812D-A381306D53A1")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    [System.Runtime.InteropServices.ComImport()]
    public partial interface IZAddinServer
    {
        /// <summary>
        /// Member order defines the vtable slots of this IUnknown interface; reordering or
        /// inserting members breaks calls into the host.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void InitSelf([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)][System.Runtime.InteropServices.In()] ZAddinSite piAddinSite);

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DeInitSelf();
    }


    /// <summary>
    /// IZBaseApp Interface
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("A5B9AF7D-228B-4ed1-BA42-D51318F7EA20")]
    [System.Runtime.InteropServices.ComImport()]
    public partial interface IZBaseApp
    {
        /// <summary>
        /// Same DispId on property and accessors; the setter changes the active document in the
        /// host.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        IZDoc ActiveDoc
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(5)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;

            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(5)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }

        [System.Runtime.InteropServices.DispIdAttribute(9)]
        ZFrame Frame
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(9)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(12)]
        ZEnvironmentMgr EnvironmentMgr
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(12)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(39)]
        string ApplicationVersion
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(39)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
    }


    /// <summary>
    /// IZBody Interface
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("A22D1C80-96B5-45FD-9748-11B9DF96206D")]
    [System.Runtime.InteropServices.ComImport()]
    public partial interface IZBody
    {
        /// <summary>
        /// Returns a VARIANT; its content layout is defined by the host, not by this declaration.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetBoundingBox();
    }


    /// <summary>
    /// IZCustomPropMgr Interface
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("2ABEB1AE-964D-4259-AF70-2BC3E8E0AAB0")]
    [System.Runtime.InteropServices.ComImport()]
    public partial interface IZCustomPropMgr
    {
        /// <summary>
        /// Index-based access pairs with Count; both return the name and value as a BSTR and
        /// VARIANT.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        void GetAt([System.Runtime.InteropServices.In()] int lIndex, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)][System.Runtime.InteropServices.Out()] out string pbstrName, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)][System.Runtime.InteropServices.Out()] out object pvarValue);

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetValueByName([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)][System.Runtime.InteropServices.In()] string bstrName);

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        void RemoveByName([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)][System.Runtime.InteropServices.In()] string bstrName);

        /// <summary>
        /// vbReplaceExistingOne decides whether an existing property with the same name is
        /// overwritten.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        void AddCustomProp([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)][System.Runtime.InteropServices.In()] string bstrName, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)][System.Runtime.InteropServices.In()] object varValue, [System.Runtime.InteropServices.In()] bool vbReplaceExistingOne);

        [System.Runtime.InteropServices.DispIdAttribute(9)]
        int Count
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(9)]
            get;
        }
    }


    /// <summary>
    /// IZDoc Interface
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("408F2326-F171-443b-A9EF-4AB250A2B1A8")]
    [System.Runtime.InteropServices.ComImport()]
    public partial interface IZDoc
    {
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        eZDocType Type
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(1)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(5)]
        string Name
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(5)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
    }

    /// <summary>
    /// Values are fixed by the host and not sequential in declaration order; keep the numbers as
    /// they stand.
    /// </summary>
#if DUPLICATE_HOST_ENUMS // the Z_* copies in interop.ICApiIronCAD.cs are the ones built
    public enum eZDocType
    {
        eZDocTypeMotionStudy = 8,
        eZDocTypeAssembly = 3,
        eZDocTypeDrawing = 2,
        eZDocTypePart = 1,
        eZDocTypePrint = 4,
        eZDocTypeEmail = 7,
        eZDocTypeAnimation = 5,
        eZDocTypeTemp = 6
    }
#endif

    /// <summary>
    /// IZElement Interface
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("69EF5583-A26D-4913-A2F6-DBFF73E1B8A3")]
    [System.Runtime.InteropServices.ComImport()]
    public partial interface IZElement
    {
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        eZElementType Type
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(1)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(2)]
        int Id
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(2)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(3)]
        string Name
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(3)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;

            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(3)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        [System.Runtime.InteropServices.DispIdAttribute(4)]
        IZDoc OwningDoc
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(4)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IZElement GetParent();

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetChildren();

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        int GetChildrenCount();

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        void SetSuppressState([System.Runtime.InteropServices.In()] bool vbSuppressed);

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        bool GetStateStatus([System.Runtime.InteropServices.In()] eZElementState eStateType);

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(12)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IZElement GetFirstChild();

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(14)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ZArray GetChildrenZArray();

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        void SetDirtyFlag([System.Runtime.InteropServices.In()] eZDirtyFlag eDirtyFlag);

        /// <summary>
        /// Indexer exposed to COM under the name CustomPropMgr; vbShared selects which property
        /// manager is returned.
        /// </summary>
        [System.Runtime.CompilerServices.IndexerNameAttribute("CustomPropMgr")]
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        ZCustomPropMgr this[[System.Runtime.InteropServices.In()] bool vbShared]
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(17)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(28)]
        void GetMaterialNameProperty([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)][System.Runtime.InteropServices.Out()] out string pbstrName);
    }

    /// <summary>
    /// Numbers must match the host's values; declaration order does not matter, the numbers do.
    /// </summary>
#if DUPLICATE_HOST_ENUMS // the Z_* copies in interop.ICApiIronCAD.cs are the ones built
    public enum eZElementType
    {
        eZElementTypeSketch = 13,
        eZElementTypeText = 12,
        eZElementTypeCut = 11,
        eZElementTypeLoft = 10,
        eZElementTypeSweep = 9,
        eZElementTypeFillet = 6,
        eZElementTypeChamfer = 7,
        eZElementTypeExtrude = 4,
        eZElementTypeRevolve = 8,
        eZElementTypeDocument = 1,
        eZElementTypeItem = 2,
        eZElementTypeComponent = 3,
        eZElementTypeBody = 5
    }
#endif

    /// <summary>
    /// Unknown is 1 and New is 0; do not assume zero means unknown.
    /// </summary>
#if DUPLICATE_HOST_ENUMS // the Z_* copies in interop.ICApiIronCAD.cs are the ones built
    public enum eZOperationType
    {
        eZOperationTypeMerge = 5,
        eZOperationTypeSection = 4,
        eZOperationTypeCut = 3,
        eZOperationTypeAdd = 2,
        eZOperationTypeNew = 0,
        eZOperationTypeUnknown = 1
    }
#endif

#if DUPLICATE_HOST_ENUMS // the Z_* copies in interop.ICApiIronCAD.cs are the ones built
    public enum eZElementState
    {
        eZElementStateSuppression = 0,
        eZElementStateDirty = 1,
        eZElementStateParentDirty = 2
    }
#endif


    /// <summary>
    /// IZFeature Interface
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("8A085025-34FB-45DA-877B-44FD550F0E94")]
    [System.Runtime.InteropServices.ComImport()]
    public partial interface IZFeature
    {
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        eZOperationType OperationType
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(3)]
            get;

            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(3)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
    }

    /// <summary>
    /// IZFrame Interface
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("09AA588E-CEB9-45A6-B2C2-E91DBC950CBC")]
    [System.Runtime.InteropServices.ComImport()]
    public partial interface IZFrame
    {
        /// <summary>
        /// Declared as a 64-bit long; convert it to IntPtr before wrapping it in WindowHandle.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        long HWND
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(2)]
            get;
        }
    }
}
