#pragma warning disable 1591

namespace interop.ICApiIronCAD
{
    using System;
    using System.Runtime.InteropServices;

    // Host API types and members that the VB add-in (IxnoVio) uses and the first commit does not
    // declare, written from their callers. The host's GUIDs and DispIds are not known: plain
    // interfaces; enum values are made up. The math types the VB code creates with New (ZMathPoint,
    // ZMathVector, ZMathMatrix) carry a small managed class that does the math.

    public partial interface IZElement
    {
        IZBaseApp Application { get; }
        IZAttributeMgr AttributeMgr { get; }
        string SystemName { get; }
        /// <summary>The child after the one the last GetFirstChild/GetNextChild gave; null at the end.</summary>
        IZElement GetNextChild();
        void RemoveEx(bool vbKeepChildren);
        /// <summary>The same manager as the CustomPropMgr indexer, under the other names the callers use.</summary>
        ZCustomPropMgr Item(bool vbShared);
        ZCustomPropMgr CustomPropertyMgr(bool vbShared);
        ZCustomPropMgr GetCustomPropMgr(bool vbShared);
    }

    public partial interface IZBaseApp
    {
        string ApiVersion { get; }
        IZAttributeMgr AttributeMgr { get; }
        double GlobalDPIScalingFactor { get; }
    }

    public partial interface IZFrame
    {
        string Title { get; }
        void GetWindowRect(out int left, out int top, out int right, out int bottom);
    }

    public interface IZBaseAppOptions { }

    public partial interface IZBody
    {
        /// <summary>
        /// The ids come back as a plain object, so callers cast them to the array type they expect
        /// before using them.
        /// </summary>
        object GetFaceIds();
        object GetEdgeIds();
    }

    /// <summary>
    /// Every query here is keyed by a face id, not by a face object, so the ids from GetFaceIds are
    /// what callers pass in.
    /// </summary>
    public interface IZBodyFace
    {
        IZFace GetFace(int nFaceId);
        object GetFaceBoundingBox(int nFaceId);
        object GetFaceEdgeIds(int nFaceId);
        object GetFaceVertexIds(int nFaceId);
        object GetOuterEdgeIds(int nFaceId);
        /// <summary>
        /// Both results come through out parameters as math types, so callers can move them with
        /// TransformBy; a normal held in a ZMathVectorClass ignores translation.
        /// </summary>
        void GetFaceMidInfo(int nFaceId, out ZMathPoint ppPoint, out ZMathVector ppNormal);
        ZSurfaceFinish GetSurfaceFinish(int nFaceId, bool vbCreate);
    }

    public interface IZBodyEdge
    {
        /// <summary>
        /// IndexerName makes the indexer's metadata property Curve3DType instead of the default
        /// Item, so VB callers write Curve3DType(edgeId) to get the edge's curve kind.
        /// </summary>
        [System.Runtime.CompilerServices.IndexerName("Curve3DType")]
        eZCurve3DType this[int nEdgeId] { get; }
        double EdgeLength(int nEdgeId);
        void GetEdgeFaceIds(int nEdgeId, out object pvFaceIds);
        /// <summary>
        /// The start, mid and end queries share one shape: a point plus a tangent vector at that
        /// place on the edge.
        /// </summary>
        void GetEdgeStartInfo(int nEdgeId, out ZMathPoint ppPoint, out ZMathVector ppTangent);
        void GetEdgeMidInfo(int nEdgeId, out ZMathPoint ppPoint, out ZMathVector ppTangent);
        void GetEdgeEndInfo(int nEdgeId, out ZMathPoint ppPoint, out ZMathVector ppTangent);
    }

    public interface IZBodyVertex
    {
        /// <summary>x, y, z of the vertex as double[3].</summary>
        object GetPosition(int nVertexId);
    }

    public interface IZFace
    {
        void GetArea(double dAccuracy, out double pdAccuracy, out double pdArea);
    }

    public partial interface IZPart
    {
        ZBody GetBody();
        ZSurfaceFinish SurfaceFinish { get; }
    }

    public interface IZPartProperty
    {
        double MassDensity { get; set; }
        void SetMaterialName(string bstrName, bool vbUpdateDensity);
    }

    /// <summary>
    /// This has no CoClass, so instances come only from host calls such as
    /// IZBodyFace.GetSurfaceFinish or IZPart.SurfaceFinish; Copy takes another finish as its
    /// source.
    /// </summary>
    public interface ZSurfaceFinish
    {
        int Color { get; set; }
        double Transparency { get; set; }
        double DiffuseIntensity { get; set; }
        double HilightIntensity { get; set; }
        double HilightSpread { get; set; }
        IZTexture Texture { get; }
        IZDecal Decal { get; }
        IZTexture CreateTexture(string bstrImage);
        IZDecal CreateDecal(string bstrImage);
        void RemoveTexture();
        void Copy(ZSurfaceFinish piFrom);
    }

    public interface IZTexture
    {
        IZProjection Projection { get; }
    }

    public interface IZDecal
    {
        IZProjection Projection { get; }
    }

    public interface IZProjection
    {
        eZProjectionType Type { get; set; }
        double Rotation { get; set; }
        object SlideDirection { get; set; }
        object Up { get; set; }
        void SetScaling(double dU, double dV);
        void SetOffset(double dU, double dV);
    }

    /// <summary>
    /// Enum members take 0, 1, 2 and so on in declaration order, so reordering them changes any
    /// numeric value that is stored or passed on; the same holds for the other enums here.
    /// </summary>
    public enum eZProjectionType { Z_PROJECT_NATURAL, Z_PROJECT_SLIDE }

    public interface IZAttributeMgr
    {
        IZAttributeSet CreateAttributeSet(string bstrName);
        /// <summary>null (callers also catch a throw) when the element has no set of that name.</summary>
        IZAttributeSet GetAttributeSet(string bstrName);
        void RemoveAttributeSet(string bstrName);
    }

    public interface IZAttributeSet
    {
        /// <summary>null (callers also catch a throw) when the set has no attribute of that name.</summary>
        IZAttribute this[string bstrName] { get; }
        void Add(string bstrName, object varValue, bool vbReplace);
        void Delete(string bstrName);
    }

    public interface IZAttribute
    {
        object AttributeValue { get; }
    }

    public partial interface IZCustomPropMgr
    {
        void RemoveAt(int lIndex);
    }

    public interface IZAssembly
    {
        void AddChild(IZElement piElement);
    }

    public partial interface IZSceneDoc
    {
        IZAssembly CreateAssembly();
        IZProfile CreateProfile();
        void Redraw();
        /// <summary>Reached late-bound: WindowMgr.ActivePane.Camera.Scale.</summary>
        object WindowMgr { get; }
    }

    public interface IZSceneDocUtility
    {
        IZElement GetElementById(int nId);
    }

    public partial interface IZSceneElement
    {
        ZMathMatrix GetAnchorTransform();
        ZMathMatrix GetTransformToGlobal();
        ZMathMatrix GetTransformToParent();
        ZParameterMgr ParameterMgr { get; }
    }

    public partial interface IZSelectionMgr
    {
        eZSelectionType SelectionFilterType { get; set; }
        void RemoveAllFromSelection();
        void RemoveElementFromSelection(IZElement piElement);
        void AddElementToSelection(IZElement piElement, bool vbAppend);
        IZInteractor CreateInteractor();
    }

    public enum eZSelectionType { Z_SEL_ALL, Z_SEL_FACE }

    public interface IZInteractor
    {
        void Start();
        void Stop();
    }

    public interface ZParameterMgr
    {
        IZParameter GetParameterByName(string bstrName);
    }

    public interface IZParameter
    {
        object Value { get; set; }
        string Expression { get; set; }
        string Notes { get; set; }
    }

    public interface IZExtensibility
    {
        object AddExtensionObject(string bstrProgId, bool vbShared);
        object GetExtensionObject(string bstrProgId, bool vbShared);
    }

    public interface IZExtrudeFeature
    {
        void FlipExtrudeDirection();
    }

    public interface IZProfile
    {
        void CreateLine(object vStart, object vEnd, int nFlags);
    }

    public interface IZPartFeatureMgr
    {
        ZSweepFeature CreateSweepFeature(eZOperationType eOperation, bool vbFlip, IZProfile piProfile,
            IZElement piPath, eZFeatureProfileRelType eProfileRel, eZFeatureProfileRelType ePathRel);
    }

    public enum eZFeatureProfileRelType { Z_FEATURE_PROFILE_ABSORB, Z_FEATURE_PROFILE_COPY }

    /// <summary>
    /// Because it derives from IZElement, a created sweep can be handled like any other element,
    /// for example named or suppressed.
    /// </summary>
    public interface ZSweepFeature : IZElement
    {
        bool AllowSweepAlongNonSmoothPath { get; set; }
    }

    public enum eZCurve3DType { Z_CURVE3D_LINE, Z_CURVE3D_ARC, Z_CURVE3D_CIRCLE, Z_CURVE3D_FILLET }

    // Extension data objects (PannelloEDO implements these).
    public interface IZExtensionDataObject
    {
        string Description { get; }
        string Developer { get; }
        string Name { get; }
        void OnInitialized(IZElement piElement);
        void OnLoadCompleted(IZElement piElement);
    }

    /// <summary>
    /// Each callback gets the element being drawn and the renderer; pvbOverride is passed by ref so
    /// the callback can hand a flag back to the host.
    /// </summary>
    public interface IZEDORenderCallback
    {
        void OnDraw(IZElement piElement, CZRender piRender, ref bool pvbOverride);
        void OnDrawAccessories(IZElement piElement, CZRender piRender, ref bool pvbOverride);
        void OnHotDraw(IZElement piElement, CZRender piRender, ref bool pvbOverride);
    }

    public interface IStream { }

    /// <summary>
    /// QuadPart holds the whole unsigned 64-bit value that GetSizeMax reports.
    /// </summary>
    public struct _ULARGE_INTEGER
    {
        public ulong QuadPart;
    }

    public interface IPersist
    {
        void GetClassID(out Guid pClassID);
    }

    public interface IPersistStream : IPersist
    {
        /// <summary>
        /// The member is redeclared with new so that IPersistStream lists it itself; a single
        /// public GetClassID in an implementing class satisfies both declarations.
        /// </summary>
        new void GetClassID(out Guid pClassID);
        void IsDirty();
        void Load(IStream pstm);
        void Save(IStream pstm, int fClearDirty);
        void GetSizeMax(out _ULARGE_INTEGER pcbSize);
    }

    /// <summary>The renderer handed to IZEDORenderCallback; view coordinates are pixels.</summary>
    public interface CZRender
    {
        /// <summary>
        /// This is the bridge from model space to the pixel space that DrawTextString2D,
        /// DrawPolyLine2D and DrawBitmap2D draw in.
        /// </summary>
        void XformWorldToView(double x, double y, double z, out int nX, out int nY);
        void SetTextStyle(string bstrFont, double dSize, bool vbItalic, bool vbBold);
        void DrawTextString2D(string bstrText, int nX, int nY, int nColor, int nAlign, int nAngle);
        void SetLineStyle(int nColor, eZLinePattern ePattern, eZLineHiddenType eHidden);
        void DrawPolyLine2D(object vPoints);
        void DrawBitmap2D(long hBitmap, int nX1, int nY1, int nX2, int nY2, int nTransparentColor);
        IZCoordinateStyle CreateCoordinateStyle();
        void DrawCoordindate(IZMathMatrix piMatrix, IZCoordinateStyle piStyle);
    }

    public interface IZCoordinateStyle
    {
        bool AxisLengthInPixelUnit { get; set; }
        /// <summary>Whether the axis is shown.</summary>
        bool this[eZXYZType eAxis] { get; set; }
        void SetAxisLength(eZXYZType eAxis, double dLength);
        void SetLineStyle(eZXYZType eAxis, int nColor, eZLinePattern ePattern, eZLineHiddenType eHidden, int nWidth);
    }

    public enum eZXYZType { Z_X, Z_Y, Z_Z }
    public enum eZLinePattern { Z_SOLID }
    public enum eZLineHiddenType { Z_SHOW_HIDDEN_LINES }

    public interface IZMathUtility
    {
        ZMathPoint CreateMathPoint(object vXYZ);
        ZMathVector CreateMathVector(object vXYZ);
        IZMathMatrix CreateMathMatrixTransformPointVectorTo(ZMathPoint piFromPt, ZMathVector piFromVec,
            ZMathPoint piToPt, ZMathVector piToVec);
    }

    // Math types: 4x4 matrix, column vectors, M[row * 4 + col], translation in column 3.
    public interface IZMathMatrix
    {
        void GetTranslation(out double x, out double y, out double z);
        void SetTranslation(double x, double y, double z);
        /// <summary>This becomes piOther * this: this transform applies first, then piOther.</summary>
        void MultiplyBy(IZMathMatrix piOther);
    }

    /// <summary>
    /// Anything passed as a ZMathMatrix to MultiplyBy or to TransformBy must be a ZMathMatrixClass,
    /// because both cast to that class to reach M; any other implementation fails the cast.
    /// </summary>
    [ComImport, Guid("7B3C2A10-5E1D-4C8B-9A57-2F6D1E0C4A01"), CoClass(typeof(ZMathMatrixClass))]
    public interface ZMathMatrix : IZMathMatrix { }

    /// <summary>
    /// The matrix is a row-major 4x4 in a single 16-element array. Apply reads only the first three
    /// rows, so there is no perspective divide.
    /// </summary>
    public class ZMathMatrixClass : ZMathMatrix
    {
        /// <summary>
        /// It starts as the identity, with ones at indices 0, 5, 10 and 15.
        /// </summary>
        public double[] M = { 1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1 };

        /// <summary>
        /// The translation sits at indices 3, 7 and 11, which is column 3 of rows 0 to 2;
        /// SetTranslation overwrites it without touching the rotation part.
        /// </summary>
        public void GetTranslation(out double x, out double y, out double z) { x = M[3]; y = M[7]; z = M[11]; }
        public void SetTranslation(double x, double y, double z) { M[3] = x; M[7] = y; M[11] = z; }

        public void MultiplyBy(IZMathMatrix piOther)
        {
            // This computes r = other * this into a fresh array, so M stays intact while every
            // product term is read. Example: this translates by (1, 2, 3) and other by (10, 0, 0);
            // then r[3] = 1*1 + 10*1 = 11, which gives a translation of (11, 2, 3).
            double[] a = ((ZMathMatrixClass)piOther).M, r = new double[16];
            for (int i = 0; i < 4; i++)
                for (int j = 0; j < 4; j++)
                    for (int k = 0; k < 4; k++) r[i * 4 + j] += a[i * 4 + k] * M[k * 4 + j];
            // The array is replaced rather than its contents, so any reference taken to the old M
            // keeps the old values.
            M = r;
        }

        /// <summary>
        /// Transforms p in place by the top three rows, p = M * (x, y, z, w). With w = 1 the
        /// translation is added; with w = 0 it drops out. Example: a matrix translating by (1, 2,
        /// 3) maps the point (0, 0, 0) to (1, 2, 3) and leaves the vector (0, 0, 1) as (0, 0, 1).
        /// </summary>
        public void Apply(double[] p, double w)
        {
            // The coordinates are copied first because the loop overwrites p[0] before rows 1 and
            // 2 read x.
            double x = p[0], y = p[1], z = p[2];
            for (int i = 0; i < 3; i++) p[i] = M[i * 4] * x + M[i * 4 + 1] * y + M[i * 4 + 2] * z + M[i * 4 + 3] * w;
        }
    }

    public interface IZMathPoint
    {
        double X { get; set; }
        double Y { get; set; }
        double Z { get; set; }
        void TransformBy(IZMathMatrix piMatrix);
    }

    [ComImport, Guid("7B3C2A10-5E1D-4C8B-9A57-2F6D1E0C4A02"), CoClass(typeof(ZMathPointClass))]
    public interface ZMathPoint : IZMathPoint { }

    /// <summary>
    /// ZMathVector reuses the point interface, so a vector exposes X, Y, Z and TransformBy just as
    /// a point does.
    /// </summary>
    [ComImport, Guid("7B3C2A10-5E1D-4C8B-9A57-2F6D1E0C4A03"), CoClass(typeof(ZMathVectorClass))]
    public interface ZMathVector : IZMathPoint { }

    public class ZMathPointClass : ZMathPoint
    {
        /// <summary>
        /// Holds x, y and z in that order; TransformBy hands this array to Apply, which changes it
        /// in place.
        /// </summary>
        private readonly double[] p = new double[3];
        /// <summary>
        /// This is the homogeneous w passed to Apply, which is 1 for points.
        /// </summary>
        protected virtual double W => 1;
        public double X { get => p[0]; set => p[0] = value; }
        public double Y { get => p[1]; set => p[1] = value; }
        public double Z { get => p[2]; set => p[2] = value; }
        /// <summary>
        /// It delegates to the matrix's Apply with this type's W, so a subclass changes how it
        /// transforms only by overriding W.
        /// </summary>
        public void TransformBy(IZMathMatrix piMatrix) => ((ZMathMatrixClass)piMatrix).Apply(p, W);
    }

    /// <summary>A vector: transforms by rotation only.</summary>
    public class ZMathVectorClass : ZMathPointClass, ZMathVector
    {
        /// <summary>
        /// With w = 0, column 3 is multiplied by zero, so the translation never reaches a vector.
        /// </summary>
        protected override double W => 0;
    }
}
#pragma warning restore 1591
