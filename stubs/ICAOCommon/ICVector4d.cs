// Stand-in for ICAOCommon.ICVector4d (maker's helper library, not available here): a 3D point or
// direction. Real math; only the members the add-in calls.
using System;
using System.Globalization;

namespace ICAOCommon
{
    public class ICVector4d
    {
        /// <summary>Tolerance for length and direction comparisons.</summary>
        public const double Tolerance = 1e-9;

        /// <summary>How two directions lie: both naming styles the callers use are here.</summary>
        public enum ICColinearStatus
        {
            IC_VEC_NOT_COLINEAR = 0,
            IC_VEC_COLINEAR_SAME = 1,
            IC_VEC_COLINEAR_OPPOSITE = 2,
            ICCStatusNotColinear = 0,
            ICCStatusColinear = 1,
            ICCStatusOpposed = 2,
        }

        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }
        public ICVector4d() { }

        internal ICVector4d(double x, double y, double z)
        {
            X = x; Y = y; Z = z;
        }

        public void SetPosition(double x, double y, double z)
        {
            X = x; Y = y; Z = z;
        }

        public void GetPosition(ref double x, ref double y, ref double z)
        {
            x = X; y = Y; z = Z;
        }

        /// <summary>Euclidean length of (X, Y, Z).</summary>
        internal double Length => Math.Sqrt(X * X + Y * Y + Z * Z);

        /// <summary>Scales to unit length. Returns False (and leaves the vector) when it has no length.</summary>
        public bool Normalize()
        {
            double l = Length;
            if (l < Tolerance) return false;
            X /= l; Y /= l; Z /= l;
            return true;
        }

        /// <summary>
        /// Moves this point by dDistance along the direction of vDirection (the direction is taken
        /// at unit length; a negative distance moves backwards). A direction without length leaves
        /// the point where it is.
        /// </summary>
        public void MoveAlongVector(ICVector4d vDirection, double dDistance)
        {
            if (vDirection == null) return;
            double l = vDirection.Length;
            if (l < Tolerance) return;
            X += vDirection.X / l * dDistance;
            Y += vDirection.Y / l * dDistance;
            Z += vDirection.Z / l * dDistance;
        }

        /// <summary>
        /// Compares this direction with another: same direction, opposite direction, or not on one
        /// line (also when either has no length). Directions within about 1e-6 rad count as
        /// colinear.
        /// </summary>
        public ICColinearStatus GetColinearStatus(ICVector4d other)
        {
            if (other == null) return ICColinearStatus.IC_VEC_NOT_COLINEAR;
            double l1 = Length, l2 = other.Length;
            if (l1 < Tolerance || l2 < Tolerance) return ICColinearStatus.IC_VEC_NOT_COLINEAR;
            double ax = X / l1, ay = Y / l1, az = Z / l1;
            double bx = other.X / l2, by = other.Y / l2, bz = other.Z / l2;
            double cx = ay * bz - az * by, cy = az * bx - ax * bz, cz = ax * by - ay * bx;
            double cross = Math.Sqrt(cx * cx + cy * cy + cz * cz);
            if (cross > 1e-6) return ICColinearStatus.IC_VEC_NOT_COLINEAR;
            double dot = ax * bx + ay * by + az * bz;
            return dot > 0 ? ICColinearStatus.IC_VEC_COLINEAR_SAME : ICColinearStatus.IC_VEC_COLINEAR_OPPOSITE;
        }

        public override string ToString() =>
            string.Format(CultureInfo.InvariantCulture, "({0}, {1}, {2})", X, Y, Z);
    }
}
