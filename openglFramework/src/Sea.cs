using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Imaging;
using OpenGL;

namespace openglFramework
{
    /// <summary>
    /// One frame of the sea animation: a rectangle of regular waves around still water level
    /// z = 0, its surface made of seaTriangles and its four sides, down to half a wave length, of
    /// seaQuads.
    /// </summary>
    public class Sea
    {
        private const int GL_TEXTURE_MAG_FILTER = 10240;
        private const int GL_TEXTURE_MIN_FILTER = 10241;
        private const int GL_LINEAR = 9729;
        private const int GL_RGB8 = 32849;
        private const int GL_BGR_EXT = 32992;

        private ArrayList triangles = new ArrayList();
        private ArrayList quads = new ArrayList();
        /// <summary>
        /// The SeaTexture bitmap, uploaded on the first textured draw.
        /// </summary>
        private static uint textureName = 0;

        public Sea()
        {
        }

        /// <summary>
        /// Builds the frame at time t of waves of the given length, amplitude and period that
        /// travel at heading degrees from +X. Each wave length is cut into divisions cells, and
        /// each cell into two triangles. Troughs are tinted blue and crests lighter.
        /// </summary>
        public void FormRectangularSea(float xMin, float xMax, float yMin, float yMax, float waveLength, float amplitude, float t, float period, int divisions, float heading)
        {
            triangles.Clear();
            quads.Clear();
            float cell = waveLength / divisions;
            int nx = Math.Max(1, (int)Math.Ceiling((xMax - xMin) / cell));
            int ny = Math.Max(1, (int)Math.Ceiling((yMax - yMin) / cell));
            float dx = (xMax - xMin) / nx;
            float dy = (yMax - yMin) / ny;
            double cos = Math.Cos(heading * Math.PI / 180) / waveLength;
            double sin = Math.Sin(heading * Math.PI / 180) / waveLength;
            float[,] x = new float[nx + 1, ny + 1];
            float[,] y = new float[nx + 1, ny + 1];
            float[,] z = new float[nx + 1, ny + 1];
            float[,] c = new float[nx + 1, ny + 1];
            for (int i = 0; i <= nx; i++)
                for (int j = 0; j <= ny; j++)
                {
                    x[i, j] = xMin + i * dx;
                    y[i, j] = yMin + j * dy;
                    z[i, j] = (float)(amplitude * Math.Sin(2 * Math.PI * (x[i, j] * cos + y[i, j] * sin - t / period)));
                    c[i, j] = (1 + z[i, j] / amplitude) / 4;
                }
            for (int i = 0; i < nx; i++)
                for (int j = 0; j < ny; j++)
                {
                    // Counter-clockwise from above. seaTriangle lays the texture along both legs
                    // from its first corner, so the second half of a cell shows it turned round.
                    triangles.Add(new seaTriangle(x[i, j], y[i, j], z[i, j], x[i + 1, j], y[i + 1, j], z[i + 1, j], x[i, j + 1], y[i, j + 1], z[i, j + 1],
                        new float[] { c[i, j], c[i + 1, j], c[i, j + 1] }, j * 0.25, i * 0.25));
                    triangles.Add(new seaTriangle(x[i + 1, j + 1], y[i + 1, j + 1], z[i + 1, j + 1], x[i, j + 1], y[i, j + 1], z[i, j + 1], x[i + 1, j], y[i + 1, j], z[i + 1, j],
                        new float[] { c[i + 1, j + 1], c[i, j + 1], c[i + 1, j] }, (j + 1) * 0.25, (i + 1) * 0.25));
                }
            // The sides, going counter-clockwise round the rectangle so that they face outwards.
            float bottom = -waveLength / 2;
            for (int i = 0; i < nx; i++)
                AddSide(x[i, 0], y[i, 0], z[i, 0], x[i + 1, 0], y[i + 1, 0], z[i + 1, 0], bottom);
            for (int j = 0; j < ny; j++)
                AddSide(x[nx, j], y[nx, j], z[nx, j], x[nx, j + 1], y[nx, j + 1], z[nx, j + 1], bottom);
            for (int i = nx; i > 0; i--)
                AddSide(x[i, ny], y[i, ny], z[i, ny], x[i - 1, ny], y[i - 1, ny], z[i - 1, ny], bottom);
            for (int j = ny; j > 0; j--)
                AddSide(x[0, j], y[0, j], z[0, j], x[0, j - 1], y[0, j - 1], z[0, j - 1], bottom);
        }

        private void AddSide(float x1, float y1, float z1, float x2, float y2, float z2, float bottom)
        {
            quads.Add(new seaQuad(x1, y1, bottom, x2, y2, bottom, x2, y2, z2, x1, y1, z1));
        }

        /// <summary>
        /// Draws the frame in model coordinates, with the sea texture and blended when asked.
        /// </summary>
        public void Draw(bool texture, bool transparent)
        {
            if (transparent)
            {
                gl.Enable(gl.BLEND);
                gl.BlendFunc(gl.SRC_ALPHA, gl.ONE_MINUS_SRC_ALPHA);
                gl.DepthMask(false);
            }
            if (texture)
            {
                if (textureName == 0)
                    LoadTexture();
                gl.Enable(gl.TEXTURE_2D);
                gl.BindTexture(gl.TEXTURE_2D, textureName);
            }
            foreach (seaTriangle st in triangles)
                st.Draw();
            gl.Color4f(0f, 0f, 0.6f, 0.5f);
            foreach (seaQuad sq in quads)
                sq.Draw();
            if (texture)
                gl.Disable(gl.TEXTURE_2D);
            if (transparent)
            {
                gl.DepthMask(true);
                gl.Disable(gl.BLEND);
            }
        }

        private static void LoadTexture()
        {
            textureName = OpenGLControl.GetNewTextureName();
            // 256 x 256 is a power of two, and its 24-bit rows are a multiple of 4 bytes.
            Bitmap bitmap = new Bitmap(Properties.Resources.SeaTexture, 256, 256);
            BitmapData data = bitmap.LockBits(new Rectangle(0, 0, 256, 256), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb);
            gl.BindTexture(gl.TEXTURE_2D, textureName);
            gl.TexParameteri(gl.TEXTURE_2D, GL_TEXTURE_MAG_FILTER, GL_LINEAR);
            gl.TexParameteri(gl.TEXTURE_2D, GL_TEXTURE_MIN_FILTER, GL_LINEAR);
            gl.TexImage2D(gl.TEXTURE_2D, 0, GL_RGB8, 256, 256, 0, GL_BGR_EXT, gl.UNSIGNED_BYTE, data.Scan0);
            bitmap.UnlockBits(data);
            bitmap.Dispose();
        }
    }
}
