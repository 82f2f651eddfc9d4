/*
 * A triangle that can carry a texture. With a texture it draws the image mapped by three texture
 * coordinates; otherwise it draws as the plain Triangle. The texture comes from a resource file at
 * construction, is loaded by LoadTexture and is bound on each draw. It is not serialized, so a
 * deserialized triangle has no texture.
 */
using System;

namespace openglFramework.Standard
{
    [Serializable]
    public class TriangleWithTexture : Triangle
    {
        [NonSerialized]
        private Texture texture = null;

        /// <summary>
        /// Coordinates for vertices 0, 1 and 2; the defaults cover the lower-right half of the
        /// image, from (0,0) to (1,0) to (1,1).
        /// </summary>
        private float[] bottomLeft = new float[2] { 0, 0 };
        private float[] bottomRight = new float[2] { 1, 0 };
        private float[] topRight = new float[2] { 1, 1 };

        public TriangleWithTexture() : base()
        {
        }

        public TriangleWithTexture(float p1x, float p1y, float p1z, float p2x, float p2y, float p2z, float p3x, float p3y, float p3z, System.Drawing.Color color, string textureFile)
            : base(p1x, p1y, p1z, p2x, p2y, p2z, p3x, p3y, p3z, color)
        {
            this.texture = new Texture( textureFile, Texture.sourceType.Resources );
        }

        public string TextureFilename
        {
            get { return this.texture.Filename; }
        }

        public override void LoadTexture(uint[] textureNames)
        {
            // Does nothing when there is no texture.
            if (this.texture != null)
                this.texture.Load();
        }

        public void SetTextureCoords(float[] bottomLeft, float[] bottomRight, float[] topRight)
        {
            // Stored by reference, not copied; each array needs two entries.
            this.bottomLeft = bottomLeft;
            this.bottomRight = bottomRight;
            this.topRight = topRight;
        }

        public override void Draw()
        {
            // White when textured and not selected, so the image keeps its own colors; otherwise
            // the triangle's own color is used, and it also tints the texture.
            if ( !this.selected && this.texture != null )
                OpenGL.gl.Color3ub(255, 255, 255);
            else
                this.SetOpenGLColor();

            if (this.texture != null)
            {
                OpenGL.gl.Enable(OpenGL.gl.TEXTURE_2D);
                OpenGL.gl.BindTexture(OpenGL.gl.TEXTURE_2D, this.texture.Name);
                // The normal comes first, then each texture coordinate just before its vertex,
                // since GL applies the current values when a vertex is issued.
                OpenGL.gl.Begin( OpenGL.gl.TRIANGLES );
                OpenGL.gl.Normal3fv(this.normal);
                OpenGL.gl.TexCoord2fv(this.bottomLeft);
                OpenGL.gl.Vertex3f(this.vertices[0,0], this.vertices[0,1], this.vertices[0,2] );
                OpenGL.gl.TexCoord2fv(this.bottomRight);
                OpenGL.gl.Vertex3f(this.vertices[1,0], this.vertices[1,1], this.vertices[1,2]);
                OpenGL.gl.TexCoord2fv(this.topRight);
                OpenGL.gl.Vertex3f(this.vertices[2,0], this.vertices[2,1], this.vertices[2,2]);
                OpenGL.gl.End();
                // Turned off so later shapes are not textured.
                OpenGL.gl.Disable(OpenGL.gl.TEXTURE_2D);
            }
            else
                base.Draw();
        }

        public override EntityStandard Duplicate()
        {
            // The copy shares this triangle's Texture object and keeps the default texture
            // coordinates.
            TriangleWithTexture newTriangle = new TriangleWithTexture(this.vertices[0, 0], this.vertices[0, 1], this.vertices[0, 2],
                                                                      this.vertices[1, 0], this.vertices[1, 1], this.vertices[1, 2],
                                                                      this.vertices[2, 0], this.vertices[2, 1], this.vertices[2, 2],
                                                                      this.color, "");
            newTriangle.texture = this.texture;
            return newTriangle;
        }
    }
}
