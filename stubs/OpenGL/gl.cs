// Stand-in for the outside OpenGL binding (namespace OpenGL, static class gl) that the library
// calls and that is not in the files and no package provides: DllImport into Mesa's libGL.so.1.
// Only the functions and constants the library uses; constants in both spellings (GL_X and X).
using System;
using System.Runtime.InteropServices;

namespace OpenGL
{
    /// <summary>
    /// Exposes fixed-function OpenGL to the library as static methods that call straight into
    /// libGL.so.1, with each enum constant under both its GL_ name and its short name. Most members
    /// map one-to-one onto a native entry point. CallLists turns its string into Latin-1 bytes, one
    /// byte per character, before passing them as display-list offsets. SelectBuffer pins the
    /// managed array in the static selectPin handle across calls, because OpenGL keeps the buffer's
    /// address for later hit records; it frees that pin only when a different array is passed.
    /// </summary>
    public static class gl
    {
        const string L = "libGL.so.1";

        public const byte GL_FALSE = 0, FALSE = 0;
        public const int GL_POINTS = 0x0000, POINTS = GL_POINTS;
        public const int GL_LINES = 0x0001, LINES = GL_LINES;
        public const int GL_LINE_LOOP = 0x0002, LINE_LOOP = GL_LINE_LOOP;
        public const int GL_LINE_STRIP = 0x0003, LINE_STRIP = GL_LINE_STRIP;
        public const int GL_TRIANGLES = 0x0004, TRIANGLES = GL_TRIANGLES;
        public const int GL_QUADS = 0x0007, QUADS = GL_QUADS;
        public const int GL_QUAD_STRIP = 0x0008, QUAD_STRIP = GL_QUAD_STRIP;
        public const int GL_POLYGON = 0x0009, POLYGON = GL_POLYGON;
        public const int GL_DEPTH_BUFFER_BIT = 0x0100, DEPTH_BUFFER_BIT = GL_DEPTH_BUFFER_BIT;
        public const int GL_STENCIL_BUFFER_BIT = 0x0400, STENCIL_BUFFER_BIT = GL_STENCIL_BUFFER_BIT;
        public const int GL_COLOR_BUFFER_BIT = 0x4000, COLOR_BUFFER_BIT = GL_COLOR_BUFFER_BIT;
        public const int GL_LEQUAL = 0x0203, LEQUAL = GL_LEQUAL;
        public const int GL_SRC_ALPHA = 0x0302, SRC_ALPHA = GL_SRC_ALPHA;
        public const int GL_ONE_MINUS_SRC_ALPHA = 0x0303, ONE_MINUS_SRC_ALPHA = GL_ONE_MINUS_SRC_ALPHA;
        public const int GL_FRONT = 0x0404, FRONT = GL_FRONT;
        public const int GL_BACK = 0x0405, BACK = GL_BACK;
        public const int GL_FRONT_AND_BACK = 0x0408, FRONT_AND_BACK = GL_FRONT_AND_BACK;
        public const int GL_LINE_STIPPLE = 0x0B24, LINE_STIPPLE = GL_LINE_STIPPLE;
        public const int GL_CULL_FACE = 0x0B44, CULL_FACE = GL_CULL_FACE;
        public const int GL_LIGHTING = 0x0B50, LIGHTING = GL_LIGHTING;
        public const int GL_LIGHT_MODEL_TWO_SIDE = 0x0B52, LIGHT_MODEL_TWO_SIDE = GL_LIGHT_MODEL_TWO_SIDE;
        public const int GL_COLOR_MATERIAL = 0x0B57, COLOR_MATERIAL = GL_COLOR_MATERIAL;
        public const int GL_DEPTH_TEST = 0x0B71, DEPTH_TEST = GL_DEPTH_TEST;
        public const int GL_NORMALIZE = 0x0BA1, NORMALIZE = GL_NORMALIZE;
        public const int GL_VIEWPORT = 0x0BA2, VIEWPORT = GL_VIEWPORT;
        public const int GL_MODELVIEW_MATRIX = 0x0BA6, MODELVIEW_MATRIX = GL_MODELVIEW_MATRIX;
        public const int GL_PROJECTION_MATRIX = 0x0BA7, PROJECTION_MATRIX = GL_PROJECTION_MATRIX;
        public const int GL_DITHER = 0x0BD0, DITHER = GL_DITHER;
        public const int GL_BLEND = 0x0BE2, BLEND = GL_BLEND;
        public const int GL_PACK_ALIGNMENT = 0x0D05, PACK_ALIGNMENT = GL_PACK_ALIGNMENT;
        public const int GL_TEXTURE_2D = 0x0DE1, TEXTURE_2D = GL_TEXTURE_2D;
        public const int GL_AMBIENT = 0x1200, AMBIENT = GL_AMBIENT;
        public const int GL_DIFFUSE = 0x1201, DIFFUSE = GL_DIFFUSE;
        public const int GL_SPECULAR = 0x1202, SPECULAR = GL_SPECULAR;
        public const int GL_POSITION = 0x1203, POSITION = GL_POSITION;
        public const int GL_COMPILE = 0x1300, COMPILE = GL_COMPILE;
        public const int GL_UNSIGNED_BYTE = 0x1401, UNSIGNED_BYTE = GL_UNSIGNED_BYTE;
        public const int GL_SHININESS = 0x1601, SHININESS = GL_SHININESS;
        public const int GL_AMBIENT_AND_DIFFUSE = 0x1602, AMBIENT_AND_DIFFUSE = GL_AMBIENT_AND_DIFFUSE;
        public const int GL_MODELVIEW = 0x1700, MODELVIEW = GL_MODELVIEW;
        public const int GL_PROJECTION = 0x1701, PROJECTION = GL_PROJECTION;
        public const int GL_RGBA = 0x1908, RGBA = GL_RGBA;
        public const int GL_LINE = 0x1B01, LINE = GL_LINE;
        public const int GL_FILL = 0x1B02, FILL = GL_FILL;
        public const int GL_SMOOTH = 0x1D01, SMOOTH = GL_SMOOTH;
        public const int GL_RENDER = 0x1C00, RENDER = GL_RENDER;
        public const int GL_SELECT = 0x1C02, SELECT = GL_SELECT;
        public const int GL_LIGHT0 = 0x4000, LIGHT0 = GL_LIGHT0;
        public const int GL_POLYGON_OFFSET_FILL = 0x8037, POLYGON_OFFSET_FILL = GL_POLYGON_OFFSET_FILL;

        [DllImport(L, EntryPoint = "glBegin")] public static extern void Begin(int mode);
        [DllImport(L, EntryPoint = "glEnd")] public static extern void End();
        [DllImport(L, EntryPoint = "glVertex3f")] public static extern void Vertex3f(float x, float y, float z);
        [DllImport(L, EntryPoint = "glVertex3i")] public static extern void Vertex3i(int x, int y, int z);
        [DllImport(L, EntryPoint = "glNormal3f")] public static extern void Normal3f(float x, float y, float z);
        [DllImport(L, EntryPoint = "glNormal3fv")] public static extern void Normal3fv(float[] v);
        [DllImport(L, EntryPoint = "glTexCoord2f")] public static extern void TexCoord2f(float s, float t);
        [DllImport(L, EntryPoint = "glTexCoord2d")] public static extern void TexCoord2d(double s, double t);
        [DllImport(L, EntryPoint = "glTexCoord2fv")] public static extern void TexCoord2fv(float[] v);
        [DllImport(L, EntryPoint = "glColor3f")] public static extern void Color3f(float r, float g, float b);
        [DllImport(L, EntryPoint = "glColor4f")] public static extern void Color4f(float r, float g, float b, float a);
        [DllImport(L, EntryPoint = "glColor3ub")] public static extern void Color3ub(byte r, byte g, byte b);
        [DllImport(L, EntryPoint = "glColor4ub")] public static extern void Color4ub(byte r, byte g, byte b, byte a);
        [DllImport(L, EntryPoint = "glEnable")] public static extern void Enable(int cap);
        [DllImport(L, EntryPoint = "glDisable")] public static extern void Disable(int cap);
        [DllImport(L, EntryPoint = "glBlendFunc")] public static extern void BlendFunc(int sfactor, int dfactor);
        [DllImport(L, EntryPoint = "glPolygonMode")] public static extern void PolygonMode(int face, int mode);
        [DllImport(L, EntryPoint = "glPolygonOffset")] public static extern void PolygonOffset(float factor, float units);
        [DllImport(L, EntryPoint = "glLineWidth")] public static extern void LineWidth(float width);
        [DllImport(L, EntryPoint = "glLineStipple")] public static extern void LineStipple(int factor, ushort pattern);
        [DllImport(L, EntryPoint = "glPointSize")] public static extern void PointSize(float size);
        [DllImport(L, EntryPoint = "glDepthMask")] public static extern void DepthMask([MarshalAs(UnmanagedType.I1)] bool flag);
        [DllImport(L, EntryPoint = "glDepthFunc")] public static extern void DepthFunc(int func);
        [DllImport(L, EntryPoint = "glColorMask")]
        public static extern void ColorMask([MarshalAs(UnmanagedType.I1)] bool r, [MarshalAs(UnmanagedType.I1)] bool g,
                                            [MarshalAs(UnmanagedType.I1)] bool b, [MarshalAs(UnmanagedType.I1)] bool a);
        [DllImport(L, EntryPoint = "glClear")] public static extern void Clear(int mask);
        [DllImport(L, EntryPoint = "glClearColor")] public static extern void ClearColor(float r, float g, float b, float a);
        [DllImport(L, EntryPoint = "glClearDepth")] public static extern void ClearDepth(double depth);
        [DllImport(L, EntryPoint = "glShadeModel")] public static extern void ShadeModel(int mode);
        [DllImport(L, EntryPoint = "glLightfv")] public static extern void Lightfv(int light, int pname, float[] param);
        [DllImport(L, EntryPoint = "glLightModeli")] public static extern void LightModeli(int pname, int param);
        [DllImport(L, EntryPoint = "glMaterialfv")] public static extern void Materialfv(int face, int pname, float[] param);
        [DllImport(L, EntryPoint = "glMaterialf")] public static extern void Materialf(int face, int pname, float param);
        [DllImport(L, EntryPoint = "glColorMaterial")] public static extern void ColorMaterial(int face, int mode);
        [DllImport(L, EntryPoint = "glStencilFunc")] public static extern void StencilFunc(int func, int reference, int mask);
        [DllImport(L, EntryPoint = "glStencilOp")] public static extern void StencilOp(int fail, int zfail, int zpass);
        [DllImport(L, EntryPoint = "glViewport")] public static extern void Viewport(int x, int y, int width, int height);
        [DllImport(L, EntryPoint = "glOrtho")] public static extern void Ortho(double left, double right, double bottom, double top, double zNear, double zFar);
        [DllImport(L, EntryPoint = "glMatrixMode")] public static extern void MatrixMode(int mode);
        [DllImport(L, EntryPoint = "glLoadIdentity")] public static extern void LoadIdentity();
        [DllImport(L, EntryPoint = "glPushMatrix")] public static extern void PushMatrix();
        [DllImport(L, EntryPoint = "glPopMatrix")] public static extern void PopMatrix();
        [DllImport(L, EntryPoint = "glTranslatef")] public static extern void Translatef(float x, float y, float z);
        [DllImport(L, EntryPoint = "glRotatef")] public static extern void Rotatef(float angle, float x, float y, float z);
        [DllImport(L, EntryPoint = "glScalef")] public static extern void Scalef(float x, float y, float z);
        [DllImport(L, EntryPoint = "glMultMatrixf")] public static extern void MultMatrixf(float[] m);
        [DllImport(L, EntryPoint = "glGenLists")] public static extern uint GenLists(int range);
        [DllImport(L, EntryPoint = "glIsList")] [return: MarshalAs(UnmanagedType.I1)] public static extern bool IsList(uint list);
        [DllImport(L, EntryPoint = "glDeleteLists")] public static extern void DeleteLists(uint list, int range);
        [DllImport(L, EntryPoint = "glNewList")] public static extern void NewList(uint list, int mode);
        [DllImport(L, EntryPoint = "glEndList")] public static extern void EndList();
        [DllImport(L, EntryPoint = "glCallList")] public static extern void CallList(uint list);
        [DllImport(L, EntryPoint = "glListBase")] public static extern void ListBase(uint listBase);
        [DllImport(L, EntryPoint = "glCallLists")] static extern void glCallLists(int n, int type, byte[] lists);
        /// <summary>The glyph codes are the characters as single bytes (Latin-1), whatever the platform's LPStr is.</summary>
        public static void CallLists(int n, int type, string lists)
        {
            glCallLists(n, type, System.Text.Encoding.GetEncoding(28591).GetBytes(lists));
        }
        [DllImport(L, EntryPoint = "glRasterPos2f")] public static extern void RasterPos2f(float x, float y);
        [DllImport(L, EntryPoint = "glBitmap")]
        public static extern void Bitmap(int width, int height, float xorig, float yorig, float xmove, float ymove, byte[] bitmap);
        [DllImport(L, EntryPoint = "glGenTextures")] public static extern void GenTextures(int n, uint[] textures);
        [DllImport(L, EntryPoint = "glBindTexture")] public static extern void BindTexture(int target, uint texture);
        [DllImport(L, EntryPoint = "glTexParameteri")] public static extern void TexParameteri(int target, int pname, int param);
        [DllImport(L, EntryPoint = "glTexImage2D")]
        public static extern void TexImage2D(int target, int level, int internalFormat, int width, int height, int border, int format, int type, IntPtr pixels);
        [DllImport(L, EntryPoint = "glReadBuffer")] public static extern void ReadBuffer(int mode);
        [DllImport(L, EntryPoint = "glPixelStorei")] public static extern void PixelStorei(int pname, int param);
        [DllImport(L, EntryPoint = "glReadPixels")]
        public static extern void ReadPixels(int x, int y, int width, int height, int format, int type, byte[] pixels);
        [DllImport(L, EntryPoint = "glGetDoublev")] public static extern void GetDoublev(int pname, double[] p);
        [DllImport(L, EntryPoint = "glGetIntegerv")] public static extern void GetIntegerv(int pname, int[] p);
        [DllImport(L, EntryPoint = "glGetError")] public static extern int GetError();
        [DllImport(L, EntryPoint = "glInitNames")] public static extern void InitNames();
        [DllImport(L, EntryPoint = "glPushName")] public static extern void PushName(uint name);
        [DllImport(L, EntryPoint = "glLoadName")] public static extern void LoadName(uint name);
        [DllImport(L, EntryPoint = "glRenderMode")] public static extern int RenderMode(int mode);
        [DllImport(L, EntryPoint = "glSelectBuffer")] static extern void glSelectBuffer(int size, IntPtr buffer);

        static GCHandle selectPin;

        /// <summary>
        /// GL keeps the pointer and writes hits at every later RenderMode(GL_RENDER), so the array
        /// stays pinned until SelectBuffer is given another array.
        /// </summary>
        public static void SelectBuffer(int size, int[] buffer)
        {
            if (!selectPin.IsAllocated || selectPin.Target != buffer)
            {
                if (selectPin.IsAllocated) selectPin.Free();
                selectPin = GCHandle.Alloc(buffer, GCHandleType.Pinned);
            }
            glSelectBuffer(size, selectPin.AddrOfPinnedObject());
        }
    }
}
