/*
 * A circle is an Arc that sweeps the full 0 to 360 range about the given center and radius,
 * keeping the transformation and color.
 */
using openglFramework.Geometry;

namespace openglFramework.Iges
{
    public class Circle : Arc
    {
        public Circle(float xCenter, float yCenter, float zCenter, float radius, openglFramework.Geometry.Transformation t, System.Drawing.Color color)
            : base(xCenter, yCenter, zCenter, radius, 0, 360, t, color)
        {
        }
    }
}
