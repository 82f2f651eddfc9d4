using System;
using openglFramework.Geometry;
using Xunit;

namespace openglFramework.Tests
{
    public class GeometryTests
    {
        [Fact]
        public void QuaternionProductIsTheSecondTurnAfterTheFirst()
        {
            // As the trackball composes: camQuat * drag is the camera turn, then the drag.
            var first = new Quaternion(0, 0, 0, 1);
            first.AxisToQuat(new Vector(1, 0, 0), (float)(Math.PI / 2));
            var second = new Quaternion(0, 0, 0, 1);
            second.AxisToQuat(new Vector(0, 1, 0), (float)(Math.PI / 2));

            Vector axis = new Vector();
            float angle = 0;
            (first * second).GetAxisAngle(ref axis, ref angle);

            // 90 about X then 90 about Y is 120 degrees about (1, 1, -1).
            float k = (float)(1 / Math.Sqrt(3));
            Assert.Equal(2 * Math.PI / 3, angle, 4);
            Assert.Equal(k, axis.x, 4);
            Assert.Equal(k, axis.y, 4);
            Assert.Equal(-k, axis.z, 4);
        }

        [Fact]
        public void TransformationRotatesXThenYThenZAndTranslates()
        {
            // Rx * Ry * Rz: the Z turn acts first on the point.
            var t = new Transformation(90, 90, 90, 10, 20, 30);
            float x = 1, y = 2, z = 3;
            t.Apply(ref x, ref y, ref z);
            Assert.Equal(13, x, 4);
            Assert.Equal(18, y, 4);
            Assert.Equal(31, z, 4);
        }
    }
}
