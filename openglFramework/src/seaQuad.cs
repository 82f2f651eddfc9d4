/*
 * Keeps four corner positions given at construction and sends them as one textured quad through
 * the OpenGL wrapper each time Draw is called; it binds no texture itself, so whatever texture is
 * current at the call is used.
 */
namespace openglFramework
{
    /// <summary>
    /// Quad drawn with the whole texture stretched over it once.
    /// </summary>
    public class seaQuad
    {
        /// <summary>
        /// Row i holds corner i+1 as x, y, z, and Draw reads rows 0 to 3 in that order.
        /// </summary>
        protected float[,] vertices;

        /// <summary>
        /// Corners go in order around the edge; they get texture coordinates (0,0), (0,1), (1,1)
        /// and (1,0) in that order.
        /// </summary>
        public seaQuad(float x1, float y1, float z1, float x2, float y2, float z2, float x3, float y3, float z3, float x4, float y4, float z4)
        {
            this.vertices = new float[4, 3];
            this.vertices[0, 0] = x1;
            this.vertices[0, 1] = y1;
            this.vertices[0, 2] = z1;
            this.vertices[1, 0] = x2;
            this.vertices[1, 1] = y2;
            this.vertices[1, 2] = z2;
            this.vertices[2, 0] = x3;
            this.vertices[2, 1] = y3;
            this.vertices[2, 2] = z3;
            this.vertices[3, 0] = x4;
            this.vertices[3, 1] = y4;
            this.vertices[3, 2] = z4;
        }

        public void Draw()
        {
            OpenGL.gl.Begin(OpenGL.gl.GL_QUADS);
            // Each TexCoord2f comes before its Vertex3f because GL attaches the current texture
            // coordinate to the next vertex sent.
            OpenGL.gl.TexCoord2f(0f, 0f);
            OpenGL.gl.Vertex3f(this.vertices[0, 0], this.vertices[0, 1], this.vertices[0, 2]);
            OpenGL.gl.TexCoord2f(0f, 1f);
            OpenGL.gl.Vertex3f(this.vertices[1, 0], this.vertices[1, 1], this.vertices[1, 2]);
            OpenGL.gl.TexCoord2f(1f, 1f);
            OpenGL.gl.Vertex3f(this.vertices[2, 0], this.vertices[2, 1], this.vertices[2, 2]);
            OpenGL.gl.TexCoord2f(1f, 0f);
            OpenGL.gl.Vertex3f(this.vertices[3, 0], this.vertices[3, 1], this.vertices[3, 2]);
            OpenGL.gl.End();
        }
    }
}
