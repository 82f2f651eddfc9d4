/*
 * Loads a bitmap from an embedded resource or a disk file and uploads it as a 2D OpenGL texture
 * with linear filtering. The constructor only stores the source. Load needs a current GL context;
 * it takes a texture name from OpenGLControl, and then LoadIt flips the bitmap, rescales it if
 * needed and uploads the pixels. Name returns 0 until Load has run.
 */
using System;

namespace openglFramework
{
    public class Texture
    {
        //nested types
        public enum sourceType
        {
            Resources, Disk
        }

        private const int GL_TEXTURE_2D = 3553;
        private const int GL_TEXTURE_MAG_FILTER = 10240;
        private const int GL_TEXTURE_MIN_FILTER = 10241;
        private const int GL_LINEAR = 9729;
        private const int GL_RGB8 = 32849;
        private const int GL_BGR_EXT = 32992;
        private const int GL_UNSIGNED_BYTE = 5121;

        //fields
        private UInt32 name;
        private string filename;
        private sourceType loadFrom;

        //constructors
        public Texture(string textureFilename, sourceType source)
        {
            this.filename = textureFilename;
            this.loadFrom = source;
        }

        //methods
        public System.UInt32 Name
        {
            get { return this.name; }
        }

        public string Filename
        {
            get { return this.filename; }
        }

        public void Load()
        {
            name = OpenGLControl.GetNewTextureName();

            OpenGL.gl.Enable(GL_TEXTURE_2D);
            System.Drawing.Bitmap bitmap;
            switch (this.loadFrom)
            {
                case sourceType.Resources:
                    // Looks up the file as a manifest resource scoped to this type's namespace.
                    bitmap = new System.Drawing.Bitmap(this.GetType(), this.filename);
                    break;
                default:
                    bitmap = new System.Drawing.Bitmap(this.filename);
                    break;
            }
            LoadIt(bitmap);
            OpenGL.gl.Disable(GL_TEXTURE_2D);
        }

        /// <summary>
        /// Abort callback that GetThumbnailImage requires; returning false lets the scaling run to
        /// completion.
        /// </summary>
        public bool ThumbnailCallback()
        {
            return false;
        }

        private void LoadIt(System.Drawing.Bitmap bitmap)
        {
            // Flips rows top to bottom, because GL treats the first data row as the bottom of the
            // texture.
            bitmap.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipX);
            // Anything that is not a square of side 128, 256, 512 or 1024 is stretched to
            // 1024×1024, so 300×200 loses its aspect ratio.
            if (bitmap.Width != bitmap.Height || (bitmap.Width != 128 && bitmap.Width != 256 && bitmap.Width != 512 && bitmap.Width != 1024))
            {
                System.Drawing.Image.GetThumbnailImageAbort myCallback = new System.Drawing.Image.GetThumbnailImageAbort(ThumbnailCallback);
                bitmap = (System.Drawing.Bitmap)bitmap.GetThumbnailImage(1024, 1024, myCallback, IntPtr.Zero);
            }
            System.Drawing.Rectangle rectangle = new System.Drawing.Rectangle(0, 0, bitmap.Width, bitmap.Height);
            // Format24bppRgb stores pixels as blue, green, red, hence GL_BGR_EXT below. At these
            // sides each row is a multiple of 4 bytes, so rows carry no padding.
            System.Drawing.Imaging.BitmapData bitmapData = bitmap.LockBits(rectangle, System.Drawing.Imaging.ImageLockMode.ReadOnly, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
            OpenGL.gl.BindTexture(GL_TEXTURE_2D, this.name);
            OpenGL.gl.TexParameteri(GL_TEXTURE_2D, GL_TEXTURE_MAG_FILTER, GL_LINEAR);
            OpenGL.gl.TexParameteri(GL_TEXTURE_2D, GL_TEXTURE_MIN_FILTER, GL_LINEAR);
            OpenGL.gl.TexImage2D(GL_TEXTURE_2D, 0, GL_RGB8, bitmapData.Width, bitmapData.Height, 0, GL_BGR_EXT, GL_UNSIGNED_BYTE, bitmapData.Scan0);
            bitmap.UnlockBits(bitmapData);
        }
    }
}
