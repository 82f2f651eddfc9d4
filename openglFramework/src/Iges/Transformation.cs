/*
 * Exports a rigid transformation as IGES type 124. The 3×4 matrix is written row by row, each row
 * as three rotation entries followed by its translation. No children are created, and zero is
 * written for both the color and the transformation pointer.
 */
namespace openglFramework.Iges
{
    public class Transformation : Entity
    {
        private openglFramework.Geometry.Transformation t;

        /// <summary>
        /// The parameterless base constructor leaves the child list null and the color black.
        /// </summary>
        public Transformation(openglFramework.Geometry.Transformation t)
        {
            this.t = t;
            entityTypeNumber = 124;
            entityLabel = "Transfor";
        }

        public override void BuildParameterString()
        {
            base.BuildParameterString();
            AddFloatingPointParameter(t.Rot[0, 0], ',');
            AddFloatingPointParameter(t.Rot[0, 1], ',');
            AddFloatingPointParameter(t.Rot[0, 2], ',');
            AddFloatingPointParameter(t.Transl[0], ',');

            AddFloatingPointParameter(t.Rot[1, 0], ',');
            AddFloatingPointParameter(t.Rot[1, 1], ',');
            AddFloatingPointParameter(t.Rot[1, 2], ',');
            AddFloatingPointParameter(t.Transl[1], ',');

            AddFloatingPointParameter(t.Rot[2, 0], ',');
            AddFloatingPointParameter(t.Rot[2, 1], ',');
            AddFloatingPointParameter(t.Rot[2, 2], ',');
            AddFloatingPointParameter(t.Transl[2], ';');
        }
        public override void WriteDataEntry(System.IO.TextWriter tw, ref int lineCount)
        {
            WriteFormattedDataEntry(tw, parameterLineIndex, 0, 0, 0, 0, 0, 0,
                                    lineCount, 0, 0, 0);
            lineCount += 2;
        }
    }
}
