/*
 * Writes a color as an IGES entity of type 314 with three floating-point parameters.
 */
namespace openglFramework.Iges
{
    public class IgesColor : Entity
    {
        public IgesColor( System.Drawing.Color color )
            : base( color )
        {
            this.entityTypeNumber = 314;
            this.entityLabel = "Color";
            this.statusNumber = "00000200";
        }

        public override void BuildParameterString()
        {
            base.BuildParameterString();

            // Each component is scaled from the 0 to 255 range to a percentage from 0 to 100: R
            // 255 gives 100, and R 128 gives about 50.2.
            float red = 100 * this.color.R / 255f;
            float green = 100 * this.color.G / 255f;
            float blue = 100 * this.color.B / 255f;
            this.AddFloatingPointParameter( red, ',' );
            this.AddFloatingPointParameter( green, ',' );
            this.AddFloatingPointParameter( blue, ';' );
        }

        public override void WriteDataEntry( System.IO.TextWriter tw, ref int lineCount )
        {
            WriteFormattedDataEntry( tw, parameterLineIndex, 0, 0, 0, 0, 0, 0, lineCount, 0, 0, 0 );
            lineCount += 2;
        }
    }
}
