using System.IO;

namespace openglFramework.Iges
{
    /// <summary>
    /// IGES Copious Data entity (type 106, form 11): a closed planar polyline written as XY pairs.
    /// </summary>
    public class CopiousDataEntity2D : Entity
    {
        protected float[,] loop;

        ///<summary>Constructor</summary>
        ///<param name="loop">Each row of the loop is the XY point forming one point of the piece-wise linear loop.
        ///The first and last rows are the same to form a closed loop.</param>
        public CopiousDataEntity2D( float[,] loop )
        {
            this.loop = loop;

            this.entityTypeNumber = 106;
            this.entityLabel = "PlanCurv";
            this.statusNumber = "00010500";
            this.formNumber = 11;
        }

        public override void BuildParameterString()
        {
            base.BuildParameterString();

            // Interpretation flag 1 means XY pairs with one shared Z, which is written next as 0.
            this.AddIntegerParameter( 1, ',' );
            this.AddIntegerParameter( this.loop.GetLength(0), ',' );
            this.AddFloatingPointParameter( 0, ',' );
            // The last point is written apart from the others so that it can end the record with
            // ';'. An empty loop gives -1 here and an index error.
            int lengthMinusOne = this.loop.GetLength(0)-1;
            for ( int i=0; i < lengthMinusOne; ++i )
            {
                this.AddFloatingPointParameter( this.loop[i,0], ',' );
                this.AddFloatingPointParameter( this.loop[i,1], ',' );
            }
            this.AddFloatingPointParameter( this.loop[lengthMinusOne,0], ',' );
            this.AddFloatingPointParameter( this.loop[lengthMinusOne,1], ';' );
        }

        public override void WriteDataEntry( System.IO.TextWriter tw, ref int lineCount )
        {
            int propertyPointer = 0; //must be 0
            WriteFormattedDataEntry( tw, parameterLineIndex, 0, 0, 0, 0, 0, 0, lineCount, 0, propertyPointer, 0 );
            lineCount += 2;
        }
    }

    /// <summary>
    /// Form 12 of entity 106: a polyline in 3D space, written as XYZ triples.
    /// </summary>
    class CopiousDataEntity3D : Entity
    {
        protected float[,] loop;

        ///<summary>Constructor</summary>
        ///<param name="loop">Each row of the loop is the XYZ point forming one point of the piece-wise linear loop.
        ///The first and last rows are the same to form a closed loop.</param>
        public CopiousDataEntity3D( float[,] loop )
        {
            this.loop = loop;

            this.entityTypeNumber = 106;
            this.entityLabel = "3DCurve";
            this.statusNumber = "00010000";
            this.formNumber = 12;
        }

        public override void BuildParameterString()
        {
            base.BuildParameterString();

            //2 specifies a 3D list of three space coordinates. 
            this.AddIntegerParameter( 2, ',' );
            this.AddIntegerParameter( this.loop.GetLength(0), ',' );
            
            // The last point is written outside the loop to end the record with ';'; the loop
            // needs at least one row.
            int lengthMinusOne = this.loop.GetLength(0)-1;

            for ( int i=0; i < lengthMinusOne; ++i )
            {
                this.AddFloatingPointParameter( this.loop[i,0], ',' ); //X
                this.AddFloatingPointParameter( this.loop[i,1], ',' ); //Y
                this.AddFloatingPointParameter( this.loop[i,2], ',' );  //Z
            }

            this.AddFloatingPointParameter( this.loop[lengthMinusOne,0], ',' ); //X
            this.AddFloatingPointParameter( this.loop[lengthMinusOne,1], ',' ); //Y
            this.AddFloatingPointParameter( this.loop[lengthMinusOne,2], ';' );  //Z
        }

        public override void WriteDataEntry( System.IO.TextWriter tw, ref int lineCount )
        {
            int propertyPointer = 0; //must be 0
            WriteFormattedDataEntry( tw, parameterLineIndex, 0, 0, 0, 0, 0, 0, lineCount, 0, propertyPointer, 0 );
            // A directory entry always takes two lines.
            lineCount += 2;
        }
    }
}
