namespace openglFramework.Iges
{
    /// <summary>
    /// IGES Ruled Surface (type 118) between two curves given by their entity IDs, which must
    /// already be assigned.
    /// </summary>
    public class RuledSurface : Entity
    {
        private int curve1ID;
        private int curve2ID;
        private int dirFlag;

        public RuledSurface( int curve1ID, int curve2ID, int dirFlag, System.Drawing.Color color )
            : base( color )
        {
            this.curve1ID = curve1ID;
            this.curve2ID = curve2ID;
            this.dirFlag = dirFlag;

            this.entityTypeNumber = 118;
            this.entityLabel = "RuledSur";
        }

        /// <summary>
        /// Child 0 is the color that WriteDataEntry points to.
        /// </summary>
        public override void CreateChildren( ref int index )
        {
            Entity colorEntity = new IgesColor( this.color );
            colorEntity.AssignID( ref index );
            this.children.Add( colorEntity );
        }

        public override void BuildParameterString()
        {
            base.BuildParameterString();

            this.AddIntegerParameter( this.curve1ID, ',' );
            this.AddIntegerParameter( this.curve2ID, ',' );
            this.AddIntegerParameter( this.dirFlag, ',' );
            // Developable surface flag: 0, possibly not developable.
            this.AddIntegerParameter( 0, ';' );
        }

        public override void WriteDataEntry( System.IO.TextWriter tw, ref int lineCount )
        {
            int colorPointer = -GetChildren( 0 ).EntityID;
            WriteFormattedDataEntry( tw, parameterLineIndex, 0, 0, 0, 0, 0, 0, lineCount, 0, colorPointer, 0 );
            lineCount += 2;
        }
    }
}
