/*
 * Writes a surface with boundaries as an IGES entity of type 143 that refers by ID to a surface
 * entity and to its boundary entities. CreateChildren adds a color entity, BuildParameterString
 * emits the parameter list, and WriteDataEntry writes a data entry whose color field points back
 * to that child.
 */
namespace openglFramework.Iges
{
    public class BoundedSurfaceEntity : Entity
    {
        private int surfaceID;
        private int[] boundaryEntitiesIDs;

        public BoundedSurfaceEntity( int surfaceID, int[] boundaryEntitiesIDs, System.Drawing.Color color )
            : base( color )
        {
            this.surfaceID = surfaceID;
            this.boundaryEntitiesIDs = boundaryEntitiesIDs;

            this.entityTypeNumber = 143;
            this.entityLabel = "BoundSur";
        }

        public override void CreateChildren( ref int index )
        {
            Entity colorEntity = new IgesColor( this.color );
            colorEntity.AssignID( ref index );
            this.children.Add( colorEntity );
        }

        public override void BuildParameterString()
        {
            base.BuildParameterString();

            // Parameters in order: the constant 1, the surface ID, the boundary count, then each
            // boundary ID. Surface 5 with boundaries 7 and 9 adds 1, 5, 2, 7 and 9, with ';' after
            // 9 and ',' after the others.
            this.AddIntegerParameter( 1, ',' );
            this.AddIntegerParameter( this.surfaceID, ',' );
            int boundaryCount = this.boundaryEntitiesIDs.Length;
            this.AddIntegerParameter( boundaryCount, ',' );
            for ( int i = 0; i < boundaryCount; ++i )
            {
                if ( i == boundaryCount - 1 )
                    this.AddIntegerParameter( this.boundaryEntitiesIDs[i], ';' );
                else
                    this.AddIntegerParameter( this.boundaryEntitiesIDs[i], ',' );
            }
        }

        public override void WriteDataEntry( System.IO.TextWriter tw, ref int lineCount )
        {
            // The color field takes the negated ID of the color child, so CreateChildren must have
            // assigned that ID first; each data entry takes two lines of lineCount.
            int colorPointer = -GetChildren( 0 ).EntityID;
            WriteFormattedDataEntry( tw, parameterLineIndex, 0, 0, 0, 0, 0, 0, lineCount, 0, colorPointer, 0 );
            lineCount += 2;
        }
    }
}
