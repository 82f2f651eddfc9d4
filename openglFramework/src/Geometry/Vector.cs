using System;

namespace openglFramework.Geometry
{
    /// <summary>
    /// A 3D vector value, plus static helpers for vectors held as float[3] or double[3].
    /// </summary>
    [Serializable()]
    public struct Vector
    {
        public float x, y, z;

        public Vector(float x, float y, float z)
        {
            this.x = x; this.y = y; this.z = z;
        }

        public double Length()
        {
            return Math.Sqrt(x * x + y * y + z * z);
        }

        public void Normalize()
        {
            float l = (float)Length();
            x /= l; y /= l; z /= l;
        }

        public bool IsZero()
        {
            return x == 0 && y == 0 && z == 0;
        }

        public bool IsUnit()
        {
            return MU.floatEqualityTest((float)Length(), 1);
        }

        /// <summary>
        /// Azimuth in the XY plane, in degrees from +X.
        /// </summary>
        public float AngleOnXY()
        {
            return MU.radToDeg((float)Math.Atan2(y, x));
        }

        /// <summary>
        /// Elevation above the XY plane, in degrees.
        /// </summary>
        public float AngleFromXY()
        {
            return MU.radToDeg((float)Math.Atan2(z, Math.Sqrt(x * x + y * y)));
        }

        public static Vector Cross(Vector a, Vector b)
        {
            return new Vector(a.y * b.z - a.z * b.y, a.z * b.x - a.x * b.z, a.x * b.y - a.y * b.x);
        }

        public static double[] Cross(double[] a, double[] b)
        {
            return new double[] { a[1] * b[2] - a[2] * b[1], a[2] * b[0] - a[0] * b[2], a[0] * b[1] - a[1] * b[0] };
        }

        public static double[] Subtract(double[] a, double[] b)
        {
            return new double[] { a[0] - b[0], a[1] - b[1], a[2] - b[2] };
        }

        public static float Dot(float[] a, float[] b)
        {
            return a[0] * b[0] + a[1] * b[1] + a[2] * b[2];
        }

        /// <summary>
        /// (p2-p1) x (p3-p1), not normalized: counter-clockwise points give a normal towards the
        /// viewer.
        /// </summary>
        public static float[] Normal(float[] p1, float[] p2, float[] p3)
        {
            float ax = p2[0] - p1[0], ay = p2[1] - p1[1], az = p2[2] - p1[2];
            float bx = p3[0] - p1[0], by = p3[1] - p1[1], bz = p3[2] - p1[2];
            return new float[] { ay * bz - az * by, az * bx - ax * bz, ax * by - ay * bx };
        }

        /// <summary>
        /// Scales v to unit length in place. A zero vector gives NaN components.
        /// </summary>
        public static void Normalize(ref double[] v)
        {
            double l = Math.Sqrt(v[0] * v[0] + v[1] * v[1] + v[2] * v[2]);
            v[0] /= l; v[1] /= l; v[2] /= l;
        }

        public static void Normalize(ref float[] v)
        {
            float l = (float)Math.Sqrt(v[0] * v[0] + v[1] * v[1] + v[2] * v[2]);
            v[0] /= l; v[1] /= l; v[2] /= l;
        }
    }
}
