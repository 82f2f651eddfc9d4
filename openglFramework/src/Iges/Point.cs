/*
 * Exports a single 3D point as IGES type 116, with x, y and z as its parameters and a color child
 * that its directory entry points to.
 */
using System.Drawing;

namespace openglFramework.Iges
{
    /// 
    /// Point
    /// 
    public class Point : Entity
    {
        private float x, y, z;

        public Point(float x, float y, float z, string statusNumber)
            : base(statusNumber)
        {
            this.x = x;
            this.y = y;
            this.z = z;
            entityTypeNumber = 116;
            entityLabel = "Point";
        }
        public Point(float x, float y, float z, Color color)
            : base(color)
        {
            this.x = x;
            this.y = y;
            this.z = z;
            entityTypeNumber = 116;
            entityLabel = "Point";
        }
        /// <summary>
        /// Uses the child list made by the Color constructor; the color lands at index 0, where
        /// WriteDataEntry reads it.
        /// </summary>
        public override void CreateChildren(ref int index)
        {
            Entity c = new IgesColor(color);
            c.AssignID(ref index);
            children.Add(c);
        }

        public override void BuildParameterString()
        {
            base.BuildParameterString();
            AddFloatingPointParameter(x, ',');
            AddFloatingPointParameter(y, ',');
            AddFloatingPointParameter(z, ';');
        }

        public override void WriteDataEntry(System.IO.TextWriter tw, ref int lineCount)
        {
            // Negated so that the field points to the color entry's directory line.
            int color = -GetChildren(0).EntityID;
            WriteFormattedDataEntry(tw, parameterLineIndex, 0, 0, 0, 0, 0, 0, lineCount,
                                    0, color, 0);
            lineCount += 2;
        }
    }
}
