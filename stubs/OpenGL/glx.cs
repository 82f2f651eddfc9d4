// Stand-in for the window-system part of the outside OpenGL binding (context creation on X11):
// DllImport into Mesa's libGL.so.1 (glX*) and libX11.so.6, used by openglFramework.OpenGLControl.
using System;
using System.Runtime.InteropServices;

namespace OpenGL
{
    internal static class glx
    {
        const string L = "libGL.so.1", X = "libX11.so.6";

        public const int GLX_RGBA = 4, GLX_DOUBLEBUFFER = 5, GLX_RED_SIZE = 8, GLX_GREEN_SIZE = 9, GLX_BLUE_SIZE = 10,
                         GLX_ALPHA_SIZE = 11, GLX_DEPTH_SIZE = 12, GLX_STENCIL_SIZE = 13;

        [DllImport(L)] public static extern IntPtr glXChooseVisual(IntPtr dpy, int screen, int[] attribs);
        [DllImport(L)] public static extern IntPtr glXCreateContext(IntPtr dpy, IntPtr vis, IntPtr shareList, bool direct);
        [DllImport(L)] public static extern void glXDestroyContext(IntPtr dpy, IntPtr ctx);
        [DllImport(L)] public static extern bool glXMakeCurrent(IntPtr dpy, IntPtr drawable, IntPtr ctx);
        [DllImport(L)] public static extern void glXSwapBuffers(IntPtr dpy, IntPtr drawable);
        [DllImport(L)] public static extern void glXUseXFont(IntPtr font, int first, int count, int listBase);
        [DllImport(L)] public static extern int glXGetConfig(IntPtr dpy, IntPtr vis, int attrib, out int value);

        [DllImport(X)] public static extern int XFree(IntPtr data);
        [DllImport(X)] public static extern IntPtr XLoadQueryFont(IntPtr dpy, string name);
        [DllImport(X)] public static extern int XFreeFont(IntPtr dpy, IntPtr fontStruct);
        [DllImport(X)] public static extern int XGetWindowAttributes(IntPtr dpy, IntPtr w, byte[] attributes);
        [DllImport(X)] public static extern IntPtr XVisualIDFromVisual(IntPtr visual);
        [DllImport(X)] public static extern IntPtr XGetVisualInfo(IntPtr dpy, long mask, byte[] template, out int count);
    }
}
