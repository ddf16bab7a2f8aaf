// Stand-in for ICAOCommon.ICShape (maker's helper library, not available here): wraps a host Eye
// shape (reached late-bound) and gives its placement as a matrix.
using System;

namespace ICAOCommon
{
    public class ICShape
    {
        /// <summary>The host Eye shape (a part, assembly or group of the scene).</summary>
        public object Shape { get; set; }

        public ICShape() { }

        public ICShape(object shape) { Shape = shape; }

        /// <summary>
        /// Transform from the shape's own (sizebox) frame to its parent's frame, read from the
        /// shape's Position and Anchor components (Eye variables triX/triY/triZ, triRotX/triRotY/
        /// triRotZ and triRotAngle in DEGREES):
        ///   M = T(position) R(position axis, angle) [T(anchor) R(anchor axis, angle)]^-1
        /// i.e. the anchor point (given in the shape's frame) sits at Position in the parent.
        /// A missing component counts as no move; no shape, or a shape without a Position
        /// component (the page's root shape), gives the identity.
        /// </summary>
        public ICMatrix4d SizeboxToParentTransform
        {
            get
            {
                var result = new ICMatrix4d();
                if (Shape == null) return result;
                ICMatrix4d pos = ReadPlacement(Shape, "triPosition");
                ICMatrix4d anchor = ReadPlacement(Shape, "triAnchor");
                if (pos != null) result = pos;
                if (anchor != null) result = result.MultiplyByMatrix(anchor.GetInverse());
                return result;
            }
        }

        /// <summary>Inverse of SizeboxToParentTransform.</summary>
        public ICMatrix4d ParentToSizeboxTransform => SizeboxToParentTransform.GetInverse();

        /// <summary>T(x, y, z) R(rot axis, rot angle) of the first component of that type, or null.</summary>
        internal static ICMatrix4d ReadPlacement(object shape, string componentType)
        {
            object comp;
            try { comp = EyeLate.FirstComponent(shape, componentType); }
            catch (Exception) { return null; }
            if (comp == null) return null;
            const string vars = "EyePositionAndAnchorComponentVariables";
            double x = Read(comp, vars, "triX"), y = Read(comp, vars, "triY"), z = Read(comp, vars, "triZ");
            double rx = Read(comp, vars, "triRotX"), ry = Read(comp, vars, "triRotY"), rz = Read(comp, vars, "triRotZ");
            double angle = Read(comp, vars, "triRotAngle");
            var m = new ICMatrix4d();
            m.SetRotationAboutArbitraryAxis(new ICVector4d(rx, ry, rz), angle, true);
            m.SetTranslation(x, y, z, false);
            return m;
        }

        private static double Read(object comp, string enumName, string member)
        {
            try
            {
                double v = EyeLate.VariableValue(comp, enumName, member);
                return double.IsNaN(v) || double.IsInfinity(v) ? 0.0 : v;
            }
            catch (Exception) { return 0.0; }
        }
    }
}
