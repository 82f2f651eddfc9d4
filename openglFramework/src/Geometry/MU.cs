using System;

namespace openglFramework.Geometry
{
    /// <summary>
    /// Small math utilities: angle conversion, tolerant comparison and clamping.
    /// </summary>
    public static class MU
    {
        // Loose enough for the float rounding left after normalizing a quaternion.
        private const float epsilon = 1e-4f;

        public static float radToDeg(float rad)
        {
            return (float)(rad * 180.0 / Math.PI);
        }

        public static float degToRad(float deg)
        {
            return (float)(deg * Math.PI / 180.0);
        }

        public static bool floatEqualityTest(float a, float b)
        {
            return Math.Abs(a - b) < epsilon;
        }

        public static void limitRange(float min, ref float v, float max)
        {
            if (v < min) v = min;
            else if (v > max) v = max;
        }
    }
}
