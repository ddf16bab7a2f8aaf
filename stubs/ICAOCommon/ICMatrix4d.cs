// Stand-in for ICAOCommon.ICMatrix4d (maker's helper library, not available here): a rigid 4x4
// transform. Real math; only the members the add-in calls. Convention: points are columns, p' = M * p, translation in the last column.
// Angles are in DEGREES everywhere, as the Eye position component (triRotAngle) takes them
// (GetAxisAndAngle's result goes straight into SetShapeRotation; callers pass 180 for a half turn).
using System;
using System.Globalization;
using System.Text;

namespace ICAOCommon
{
    public class ICMatrix4d
    {
        /// <summary>Default element tolerance of IsMatrixEqual.</summary>
        public const double Tolerance = 1e-6;

        private readonly double[,] m = new double[4, 4];

        public ICMatrix4d()
        {
            SetIdentity();
        }

        internal void SetIdentity()
        {
            for (int r = 0; r < 4; r++)
                for (int c = 0; c < 4; c++)
                    m[r, c] = r == c ? 1.0 : 0.0;
        }

        // ---------------------------------------------------------------- translation

        /// <summary>
        /// Sets the translation part to (x, y, z). bReset True first makes the matrix the identity
        /// (a pure translation); False (the default) keeps the rotation part.
        /// </summary>
        public void SetTranslation(double x, double y, double z, bool bReset = false)
        {
            if (bReset) SetIdentity();
            m[0, 3] = x; m[1, 3] = y; m[2, 3] = z;
        }

        public void GetTranslation(ref double x, ref double y, ref double z)
        {
            x = m[0, 3]; y = m[1, 3]; z = m[2, 3];
        }

        // ---------------------------------------------------------------- rotation

        /// <summary>
        /// Sets the rotation part to a turn of dAngle DEGREES about vAxis (right-hand rule; the
        /// axis need not be unit length; an axis without length gives no rotation). bReset True
        /// (the default) makes the matrix that pure rotation; False keeps the translation part.
        /// </summary>
        public void SetRotationAboutArbitraryAxis(ICVector4d vAxis, double dAngle, bool bReset = true)
        {
            double ax = vAxis?.X ?? 0, ay = vAxis?.Y ?? 0, az = vAxis?.Z ?? 0;
            double[,] r = RotationFromAxisAngle(ax, ay, az, dAngle * Math.PI / 180.0);
            if (bReset) SetIdentity();
            for (int i = 0; i < 3; i++)
                for (int j = 0; j < 3; j++)
                    m[i, j] = r[i, j];
        }

        /// <summary>
        /// Makes the rigid transform that carries point ptFrom to ptTo and turns direction vecFrom
        /// onto direction vecTo by the smallest rotation (about vecFrom x vecTo): M = T(ptTo) R
        /// T(-ptFrom). Opposite directions turn half a turn about an axis square to vecFrom.
        /// </summary>
        public void SetRotationFromPtAndVecToPtAndVec(ICVector4d ptFrom, ICVector4d vecFrom, ICVector4d ptTo, ICVector4d vecTo)
        {
            double[,] r = RotationBetween(vecFrom.X, vecFrom.Y, vecFrom.Z, vecTo.X, vecTo.Y, vecTo.Z);
            SetIdentity();
            for (int i = 0; i < 3; i++)
                for (int j = 0; j < 3; j++)
                    m[i, j] = r[i, j];
            // translation = ptTo - R * ptFrom
            for (int i = 0; i < 3; i++)
                m[i, 3] = Coord(ptTo, i) - (r[i, 0] * ptFrom.X + r[i, 1] * ptFrom.Y + r[i, 2] * ptFrom.Z);
        }

        /// <summary>
        /// Axis (unit length) and angle in DEGREES (0..180) of the rotation part. No rotation gives
        /// axis (0, 0, 1) and angle 0.
        /// </summary>
        public void GetAxisAndAngle(ref double x, ref double y, ref double z, ref double dAngle)
        {
            double trace = m[0, 0] + m[1, 1] + m[2, 2];
            double cos = Math.Max(-1.0, Math.Min(1.0, (trace - 1.0) / 2.0));
            double angle = Math.Acos(cos);
            double ax, ay, az;
            if (angle < 1e-9)
            {
                x = 0; y = 0; z = 1; dAngle = 0;
                return;
            }
            if (Math.PI - angle > 1e-6)
            {
                ax = m[2, 1] - m[1, 2];
                ay = m[0, 2] - m[2, 0];
                az = m[1, 0] - m[0, 1];
            }
            else
            {
                // Half turn: R = 2 a a^T - I, so the axis comes from the diagonal.
                double xx = Math.Max(0.0, (m[0, 0] + 1.0) / 2.0);
                double yy = Math.Max(0.0, (m[1, 1] + 1.0) / 2.0);
                double zz = Math.Max(0.0, (m[2, 2] + 1.0) / 2.0);
                if (xx >= yy && xx >= zz)
                {
                    ax = Math.Sqrt(xx);
                    ay = (m[0, 1] + m[1, 0]) / (4.0 * ax);
                    az = (m[0, 2] + m[2, 0]) / (4.0 * ax);
                }
                else if (yy >= zz)
                {
                    ay = Math.Sqrt(yy);
                    ax = (m[0, 1] + m[1, 0]) / (4.0 * ay);
                    az = (m[1, 2] + m[2, 1]) / (4.0 * ay);
                }
                else
                {
                    az = Math.Sqrt(zz);
                    ax = (m[0, 2] + m[2, 0]) / (4.0 * az);
                    ay = (m[1, 2] + m[2, 1]) / (4.0 * az);
                }
            }
            double l = Math.Sqrt(ax * ax + ay * ay + az * az);
            if (l < 1e-12) { x = 0; y = 0; z = 1; dAngle = 0; return; }
            x = ax / l; y = ay / l; z = az / l;
            dAngle = angle * 180.0 / Math.PI;
        }

        // ---------------------------------------------------------------- products

        /// <summary>
        /// Composes: afterwards this matrix applies its former transform first and then mOther
        /// (this = mOther * this). Used to carry a placement made in a shape's own frame into its
        /// parent's frame with the shape's SizeboxToParentTransform.
        /// </summary>
        public void MultiplySelfByMatrix(ICMatrix4d mOther)
        {
            if (mOther == null) return;
            double[,] res = Multiply(mOther.m, m);
            Array.Copy(res, m, 16);
        }

        /// <summary>Product this * mOther as a new matrix (mOther applied first).</summary>
        internal ICMatrix4d MultiplyByMatrix(ICMatrix4d mOther)
        {
            var res = new ICMatrix4d();
            Array.Copy(Multiply(m, mOther.m), res.m, 16);
            return res;
        }

        /// <summary>The point transformed by this matrix (rotation and translation), as a new vector.</summary>
        public ICVector4d MultiplyByPoint(ICVector4d pt)
        {
            double x = pt.X, y = pt.Y, z = pt.Z;
            return new ICVector4d(
                m[0, 0] * x + m[0, 1] * y + m[0, 2] * z + m[0, 3],
                m[1, 0] * x + m[1, 1] * y + m[1, 2] * z + m[1, 3],
                m[2, 0] * x + m[2, 1] * y + m[2, 2] * z + m[2, 3]);
        }

        /// <summary>True when every element differs by no more than dTolerance.</summary>
        public bool IsMatrixEqual(ICMatrix4d mOther, double dTolerance = Tolerance)
        {
            if (mOther == null) return false;
            for (int r = 0; r < 4; r++)
                for (int c = 0; c < 4; c++)
                    if (Math.Abs(m[r, c] - mOther.m[r, c]) > dTolerance) return false;
            return true;
        }

        /// <summary>Inverse of this rigid transform (rotation transposed, translation turned back).</summary>
        internal ICMatrix4d GetInverse()
        {
            var res = new ICMatrix4d();
            for (int i = 0; i < 3; i++)
                for (int j = 0; j < 3; j++)
                    res.m[i, j] = m[j, i];
            for (int i = 0; i < 3; i++)
                res.m[i, 3] = -(res.m[i, 0] * m[0, 3] + res.m[i, 1] * m[1, 3] + res.m[i, 2] * m[2, 3]);
            return res;
        }

        public override string ToString()
        {
            var sb = new StringBuilder();
            for (int r = 0; r < 4; r++)
            {
                sb.Append(r == 0 ? "[" : " ");
                for (int c = 0; c < 4; c++)
                    sb.Append(m[r, c].ToString("0.######", CultureInfo.InvariantCulture)).Append(c < 3 ? ", " : "");
                sb.Append(r == 3 ? "]" : ";\n");
            }
            return sb.ToString();
        }

        // ---------------------------------------------------------------- helpers

        private static double Coord(ICVector4d v, int i) => i == 0 ? v.X : i == 1 ? v.Y : v.Z;

        private static double[,] Multiply(double[,] a, double[,] b)
        {
            var res = new double[4, 4];
            for (int r = 0; r < 4; r++)
                for (int c = 0; c < 4; c++)
                {
                    double s = 0;
                    for (int k = 0; k < 4; k++) s += a[r, k] * b[k, c];
                    res[r, c] = s;
                }
            return res;
        }

        /// <summary>3x3 rotation (in a 4x4 array) of angleRad about (ax, ay, az); identity for a null axis.</summary>
        internal static double[,] RotationFromAxisAngle(double ax, double ay, double az, double angleRad)
        {
            var r = new double[4, 4];
            r[0, 0] = r[1, 1] = r[2, 2] = r[3, 3] = 1.0;
            double l = Math.Sqrt(ax * ax + ay * ay + az * az);
            if (l < 1e-12 || angleRad == 0) return r;
            ax /= l; ay /= l; az /= l;
            double c = Math.Cos(angleRad), s = Math.Sin(angleRad), t = 1 - c;
            r[0, 0] = t * ax * ax + c; r[0, 1] = t * ax * ay - s * az; r[0, 2] = t * ax * az + s * ay;
            r[1, 0] = t * ax * ay + s * az; r[1, 1] = t * ay * ay + c; r[1, 2] = t * ay * az - s * ax;
            r[2, 0] = t * ax * az - s * ay; r[2, 1] = t * ay * az + s * ax; r[2, 2] = t * az * az + c;
            return r;
        }

        /// <summary>Smallest rotation turning direction a onto direction b.</summary>
        private static double[,] RotationBetween(double ax, double ay, double az, double bx, double by, double bz)
        {
            double la = Math.Sqrt(ax * ax + ay * ay + az * az), lb = Math.Sqrt(bx * bx + by * by + bz * bz);
            if (la < 1e-12 || lb < 1e-12) return RotationFromAxisAngle(0, 0, 0, 0);
            ax /= la; ay /= la; az /= la; bx /= lb; by /= lb; bz /= lb;
            double cx = ay * bz - az * by, cy = az * bx - ax * bz, cz = ax * by - ay * bx;
            double sin = Math.Sqrt(cx * cx + cy * cy + cz * cz);
            double cos = ax * bx + ay * by + az * bz;
            if (sin < 1e-12)
            {
                if (cos > 0) return RotationFromAxisAngle(0, 0, 0, 0);
                // Opposite: half turn about any axis square to a (the one nearest a world axis).
                double px, py, pz;
                if (Math.Abs(ax) <= Math.Abs(ay) && Math.Abs(ax) <= Math.Abs(az)) { px = 0; py = -az; pz = ay; }
                else if (Math.Abs(ay) <= Math.Abs(az)) { px = -az; py = 0; pz = ax; }
                else { px = -ay; py = ax; pz = 0; }
                return RotationFromAxisAngle(px, py, pz, Math.PI);
            }
            return RotationFromAxisAngle(cx, cy, cz, Math.Atan2(sin, cos));
        }
    }
}
