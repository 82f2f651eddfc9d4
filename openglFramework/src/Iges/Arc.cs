/*
 * Describes an IGES circular arc (type 100) and writes its directory and parameter records. The
 * planar constructor leaves the base child list null, so that arc exports no children and writes
 * color 0. The colored constructor gets a child list, which CreateChildren fills with a color
 * entry and then, if a transformation is given, a transformation entry. BuildParameterString turns
 * the start and end angles, given in degrees, into end points on the circle.
 */
using System;
using System.Drawing;
using openglFramework.Geometry;

namespace openglFramework.Iges
{
    /// 
    /// Circular Arc
    /// 
    public class Arc : Entity
    {
        private float xCenter, yCenter, zCenter;
        private float radius, startAngle, endAngle;
        private openglFramework.Geometry.Transformation transformation;

        // Planar
        public Arc(float xCenter, float yCenter, float radius, float startAngle, float endAngle, string statusNumber)
            : base(statusNumber)
        {
            this.xCenter = xCenter;
            this.yCenter = yCenter;
            this.zCenter = 0;
            this.radius = radius;
            this.startAngle = startAngle;
            this.endAngle = endAngle;
            transformation = null;
            entityTypeNumber = 100;
            entityLabel = "CircArc";
        }
        public Arc(float xCenter, float yCenter, float zCenter, float radius, float startAngle, float endAngle,
                   openglFramework.Geometry.Transformation t, Color color)
            : base(color)
        {
            this.xCenter = xCenter;
            this.yCenter = yCenter;
            this.zCenter = zCenter;
            this.radius = radius;
            this.startAngle = startAngle;
            this.endAngle = endAngle;
            transformation = t;
            entityTypeNumber = 100;
            entityLabel = "CircArc";
        }

        /// <summary>
        /// Call this before the arc's own AssignID so the children take the lower IDs; child 0 is
        /// the color and child 1 the transformation, and WriteDataEntry reads them by those
        /// positions.
        /// </summary>
        public override void CreateChildren(ref int index)
        {
            if (children != null)
            {
                Entity c = new IgesColor(color);
                c.AssignID(ref index);
                children.Add(c);
                if (transformation != null)
                {
                    c = new Transformation(transformation);
                    c.AssignID(ref index);
                    children.Add(c);
                }
            }
        }

        public override void BuildParameterString()
        {
            // Degrees are converted to radians; e.g. center (1,0), radius 2, start angle 0 gives
            // the start point (3,0).
            float x2 = xCenter + radius * (float)Math.Cos(startAngle * Math.PI / 180.0);
            float y2 = yCenter + radius * (float)Math.Sin(startAngle * Math.PI / 180.0);

            float x3 = xCenter + radius * (float)Math.Cos(endAngle * Math.PI / 180.0);
            float y3 = yCenter + radius * (float)Math.Sin(endAngle * Math.PI / 180.0);

            base.BuildParameterString();
            // The order ZT, center, start, end follows the IGES type 100 layout, and a single Z
            // applies to all three points.
            AddFloatingPointParameter(zCenter, ',');
            AddFloatingPointParameter(xCenter, ',');
            AddFloatingPointParameter(yCenter, ',');
            AddFloatingPointParameter(x2, ',');
            AddFloatingPointParameter(y2, ',');
            AddFloatingPointParameter(x3, ',');
            AddFloatingPointParameter(y3, ';');
        }
        public override void WriteDataEntry(System.IO.TextWriter tw, ref int lineCount)
        {
            int color;
            if (children == null)
                color = 0;
            else
                color = -GetChildren(0).EntityID;
            int transfMatrix = 0;
            if (transformation != null)
                transfMatrix = GetChildren(1).EntityID;

            WriteFormattedDataEntry(tw, parameterLineIndex, 0, 0, 0, 0, transfMatrix, 0,
                                    lineCount, 0, color, 0);
            lineCount += 2;
        }
    }
}
