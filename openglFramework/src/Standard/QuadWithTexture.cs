/*
 * A four-vertex quad that can carry a texture image. With a texture it draws the image stretched
 * over its vertices using per-corner texture coordinates; otherwise it draws as the plain Quad.
 * The texture is created from a resource file at construction, loaded into GL by LoadTexture and
 * bound on each draw. The texture is not serialized, so a deserialized quad has no texture and
 * draws plain.
 */
using System;

namespace openglFramework.Standard
{
    [Serializable]
    public class QuadWithTexture : Quad
    {
        [NonSerialized]
        private Texture texture = null;

        /// <summary>
        /// Texture coordinates for vertices 0 to 3 in order; the defaults map the whole image onto
        /// the quad, with vertex 0 at the image's (0,0) corner.
        /// </summary>
        private float[] bottomLeft = new float[2] { 0, 0 };
        private float[] bottomRight = new float[2] { 1, 0 };
        private float[] topRight = new float[2] { 1, 1 };
        private float[] topLeft = new float[2] { 0, 1 };

        public QuadWithTexture()
            : base()
        {
        }

        public QuadWithTexture( float p1x, float p1y, float p1z, float p2x, float p2y, float p2z, float p3x, float p3y, float p3z, float p4x, float p4y, float p4z, System.Drawing.Color color, string textureFile )
            : base( p1x, p1y, p1z, p2x, p2y, p2z, p3x, p3y, p3z, p4x, p4y, p4z, color )
        {
            this.texture = new Texture( textureFile, Texture.sourceType.Resources );
        }

        public string TextureFilename
        {
            get { return this.texture.Filename; }
        }

        public override void LoadTexture( uint[] textureNames )
        {
            // Does nothing when there is no texture, as after deserialization.
            if ( this.texture != null )
                this.texture.Load();
        }

        public void SetTextureCoords( float[] bottomLeft, float[] bottomRight, float[] topRight, float[] topLeft )
        {
            // The arrays are stored by reference, so later changes the caller makes to them show
            // in the next draw; each needs two entries.
            this.bottomLeft = bottomLeft;
            this.bottomRight = bottomRight;
            this.topRight = topRight;
            this.topLeft = topLeft;
        }

        public override void Draw()
        {
            // With a texture and no selection the color is white, so under the default modulate
            // mode the image shows in its own colors; a selected quad uses its own color, which
            // tints the image.
            if ( !this.selected && this.texture != null )
                OpenGL.gl.Color3ub( 255, 255, 255 );
            else
                this.SetOpenGLColor();

            if ( this.texture != null )
            {
                OpenGL.gl.Enable( OpenGL.gl.TEXTURE_2D );
                OpenGL.gl.BindTexture( OpenGL.gl.TEXTURE_2D, this.texture.Name );
                OpenGL.gl.Begin( OpenGL.gl.QUADS );
                // One normal for the whole quad, then each texture coordinate just before its
                // vertex, since GL applies the current values when a vertex is issued.
                OpenGL.gl.Normal3fv( this.normal );
                OpenGL.gl.TexCoord2fv( this.bottomLeft );
                OpenGL.gl.Vertex3f( this.vertices[0,0], this.vertices[0,1], this.vertices[0,2] );
                OpenGL.gl.TexCoord2fv( this.bottomRight );
                OpenGL.gl.Vertex3f( this.vertices[1,0], this.vertices[1,1], this.vertices[1,2] );
                OpenGL.gl.TexCoord2fv( this.topRight );
                OpenGL.gl.Vertex3f( this.vertices[2,0], this.vertices[2,1], this.vertices[2,2] );
                OpenGL.gl.TexCoord2fv( this.topLeft );
                OpenGL.gl.Vertex3f( this.vertices[3,0], this.vertices[3,1], this.vertices[3,2] );
                OpenGL.gl.End();
                // Texturing is turned off again so later shapes draw untextured.
                OpenGL.gl.Disable( OpenGL.gl.TEXTURE_2D );
            }
            else
                base.Draw();
        }

        public override EntityStandard Duplicate()
        {
            // The copy is built with an empty file name and then given this quad's Texture object,
            // so both quads share one texture; the copy keeps the default texture coordinates, not
            // any set here.
            QuadWithTexture newQuad = new QuadWithTexture(this.vertices[0, 0], this.vertices[0, 1], this.vertices[0, 2],
                                                          this.vertices[1, 0], this.vertices[1, 1], this.vertices[1, 2],
                                                          this.vertices[2, 0], this.vertices[2, 1], this.vertices[2, 2],
                                                          this.vertices[3, 0], this.vertices[3, 1], this.vertices[3, 2],
                                                          this.color, "");
            newQuad.texture = this.texture;
            return newQuad;
        }
    }
}
