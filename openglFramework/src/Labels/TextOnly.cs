/*
 * Screen-space text labels drawn with OpenGL bitmap display lists. A label turns a 3D point into
 * window coordinates with gluProject and the matrices current at that moment, keeps the result as
 * integers, and later draws its text there. LeaderAndText keeps its own 3D anchor and draws the
 * text above it, joined to it by a vertical leader line.
 */
using System;

namespace openglFramework.Labels
{
    [Serializable]
    public class TextOnly
    {
        /// <summary>
        /// Window coordinates in pixels, truncated from the projection; UpdatePos must run after
        /// the frame's modelview, projection and viewport are set, or the label lags behind the
        /// view.
        /// </summary>
        protected int xPos = 0;
        protected int yPos = 0;

        protected string text;

        public TextOnly( string text )
        {
            this.text = text;
        }

        public void UpdatePos( float x, float y, float z )
        {
            float winX = 0, winY = 0, winZ = 0;
            // winZ is discarded; only x and y place the text.
            TextOnly.Project( x, y, z, out winX, out winY, out winZ );
            this.xPos = (int)winX;
            this.yPos = (int)winY;
        }

        public string Text
        {
            get { return this.text; }
            set { this.text = value; }
        }

        public static void Project( double x, double y, double z, out float winX, out float winY, out float winZ )
        {
            double[] modelView = new double[16];
            double[] projection = new double[16];
            int[] viewport = new int[4];

            // Reads the live GL state, so a GL context must be current and the matrices must be
            // those used to draw the point.
            OpenGL.gl.GetDoublev( OpenGL.gl.MODELVIEW_MATRIX, modelView );
            OpenGL.gl.GetDoublev( OpenGL.gl.PROJECTION_MATRIX, projection );
            OpenGL.gl.GetIntegerv( OpenGL.gl.VIEWPORT, viewport );

            double outX = 0, outY = 0, outZ = 0;
            // On failure only a debug message is written, and the out values are still returned.
            if (OpenGL.glu.Project( x, y, z, modelView, projection, viewport, out outX, out outY, out outZ) == OpenGL.gl.FALSE)
            {
                System.Diagnostics.Debug.WriteLine( "gluProject failed." );
            }
            winX = (float)outX; winY = (float)outY; winZ = (float)outZ;
        }

        /// <summary>
        /// The base label ignores layer and draws with no offset.
        /// </summary>
        public virtual void Draw(float layer, float positionScale)
        {
            Draw(0, 0, positionScale);
        }

        public void Draw(int offsetX, int offsetY, float positionScale)
        {
            // The stored position is scaled before the offset is added, so offsets are not scaled:
            // xPos 100, scale 2 and offset 5 give 205.
            OpenGL.gl.RasterPos2f(this.xPos * positionScale + offsetX, this.yPos * positionScale + offsetY);

            // Each character draws the display list at 1000 plus its code, so glyph lists must
            // exist from that base.
            OpenGL.gl.ListBase( 1000 );
            OpenGL.gl.CallLists(this.text.Length, OpenGL.gl.UNSIGNED_BYTE, this.text );
        }
    }

    [Serializable]
    class LeaderAndText : TextOnly
    {
        private float x, y, z;
        protected int yDistance;

        public LeaderAndText(float x, float y, float z, string text, int yDistance) : base(text)
        {
            this.x = x;
            this.y = y;
            this.z = z;

            this.text = text;
            this.yDistance = yDistance;
        }

        public override void Draw(float layer, float positionScale)
        {
            this.Draw(0, this.yDistance, positionScale);

            // Width is divided by positionScale, so a scale of 2 gives a width of 0.5.
            OpenGL.gl.LineWidth(1.0f / positionScale);
            OpenGL.gl.Begin(OpenGL.gl.LINES);
            // The leader runs from 5 above the anchor to 5 below the text, which sits yDistance
            // higher, at depth layer; yPos 100, scale 1 and yDistance 40 give a span from 105 to
            // 135.
            OpenGL.gl.Vertex3f(this.xPos * positionScale, this.yPos * positionScale + 5, layer);
            OpenGL.gl.Vertex3f(this.xPos * positionScale, this.yPos * positionScale + this.yDistance - 5, layer);
            OpenGL.gl.End();
        }

        public void UpdatePos()
        {
            float winX = 0, winY = 0, winZ = 0;
            // Uses the anchor stored at construction instead of taking a point as the inherited
            // UpdatePos does.
            TextOnly.Project(this.x, this.y, this.z, out winX, out winY, out winZ);
            this.xPos = (int)winX;
            this.yPos = (int)winY;
        }
    }
}
