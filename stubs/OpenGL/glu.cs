// Stand-in for the outside OpenGL binding (namespace OpenGL, static class glu) that the library
// calls and that is not in the files and no package provides: DllImport into Mesa's libGLU.so.1.
using System;
using System.Runtime.InteropServices;

namespace OpenGL
{
    public static class glu
    {
        const string L = "libGLU.so.1";

        [DllImport(L, EntryPoint = "gluPickMatrix")]
        public static extern void PickMatrix(double x, double y, double width, double height, int[] viewport);
        [DllImport(L, EntryPoint = "gluProject")]
        public static extern int Project(double objX, double objY, double objZ, double[] model, double[] proj, int[] viewport,
                                         out double winX, out double winY, out double winZ);
        [DllImport(L, EntryPoint = "gluPerspective")]
        public static extern void Perspective(double fovy, double aspect, double zNear, double zFar);
        [DllImport(L, EntryPoint = "gluNewQuadric")] public static extern IntPtr NewQuadric();
        [DllImport(L, EntryPoint = "gluSphere")]
        public static extern void Sphere(IntPtr quadric, double radius, int slices, int stacks);
        [DllImport(L, EntryPoint = "gluCylinder")]
        public static extern void Cylinder(IntPtr quadric, double baseRadius, double topRadius, double height, int slices, int stacks);
    }
}
