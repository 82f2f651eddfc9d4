/*
 * A line drawn as a lit cylinder between its two vertices. Each constructor with points builds the
 * direction vector from the first vertex to the second and keeps its two angles and its length.
 * Every draw method then moves to the first vertex, turns the cylinder's Z axis onto that
 * direction with two rotations, and draws an eight-sided open cylinder with the shared quadric
 * from OpenGLControl. The draw variants differ only in how color and lighting are set before the
 * shape.
 */
using System;
using openglFramework.Geometry;

namespace openglFramework.Standard
{
    [Serializable]
    public class Bar : Line
    {
        /// <summary>
        /// Direction angles and length of the bar, set at construction from the vertices; the
        /// parameterless constructor leaves them at zero.
        /// </summary>
        float onXY, fromXY, length;
        float radius;

        public Bar()
            : base()
        {
            // The default radius of 0.8 is also used by the constructors that take no radius.
            this.radius = 0.8f;
        }

        public Bar(float x1, float y1, float z1, float x2, float y2, float z2, System.Drawing.Color color)
            : base(x1, y1, z1, x2, y2, z2, color)
        {
            // Vector from the first vertex to the second; its angles orient the cylinder and its
            // length sets how long the cylinder is drawn.
            Vector line = new Vector(this.vertices[1, 0] - this.vertices[0, 0], this.vertices[1, 1] - this.vertices[0, 1], this.vertices[1, 2] - this.vertices[0, 2]);
            this.onXY = line.AngleOnXY(); this.fromXY = line.AngleFromXY();
            this.length = (float)line.Length();
            this.radius = 0.8f;
        }

        public Bar(float x1, float y1, float z1, float x2, float y2, float z2, float radius, System.Drawing.Color color)
            : base(x1, y1, z1, x2, y2, z2, color)
        {
            Vector line = new Vector(this.vertices[1, 0] - this.vertices[0, 0], this.vertices[1, 1] - this.vertices[0, 1], this.vertices[1, 2] - this.vertices[0, 2]);
            this.onXY = line.AngleOnXY(); this.fromXY = line.AngleFromXY();
            this.length = (float)line.Length();
            this.radius = radius;
        }

        public Bar(float[] p1, float[] p2, System.Drawing.Color color)
            : base(p1, p2, color)
        {
            Vector line = new Vector(this.vertices[1, 0] - this.vertices[0, 0], this.vertices[1, 1] - this.vertices[0, 1], this.vertices[1, 2] - this.vertices[0, 2]);
            this.onXY = line.AngleOnXY(); this.fromXY = line.AngleFromXY();
            this.length = (float)line.Length();
            this.radius = 0.8f;
        }

        public Bar(float[] p1, float[] p2, float radius, System.Drawing.Color color)
            : base(p1, p2, color)
        {
            Vector line = new Vector(this.vertices[1, 0] - this.vertices[0, 0], this.vertices[1, 1] - this.vertices[0, 1], this.vertices[1, 2] - this.vertices[0, 2]);
            this.onXY = line.AngleOnXY(); this.fromXY = line.AngleFromXY();
            this.length = (float)line.Length();
            this.radius = radius;
        }

        public float Radius
        {
            get { return this.radius; }
            set { this.radius = value; }
        }

        public override void Draw()
        {
            SetOpenGLColor();

            // Lighting is switched on and is left on after drawing.
            OpenGL.gl.Enable(OpenGL.gl.LIGHTING);

            // Push and pop keep the translation and rotations from affecting whatever is drawn
            // after the bar.
            OpenGL.gl.PushMatrix();
            OpenGL.gl.Translatef(this.vertices[0, 0], this.vertices[0, 1], this.vertices[0, 2]);
            // gluCylinder draws along +Z from the origin. The second rotation turns the shape by
            // fromXY - 90 degrees about -Y: fromXY 90 leaves the axis on Z, and fromXY 0 turns +Z
            // onto +X. The first rotation then swings the result by onXY degrees about Z.
            OpenGL.gl.Rotatef(this.onXY, 0, 0, 1);
            OpenGL.gl.Rotatef(this.fromXY - 90, 0, -1, 0);
            // Eight slices and one stack give an octagonal tube of the given radius and length.
            OpenGL.glu.Cylinder(OpenGLControl.quadric, this.radius, this.radius, this.length, 8, 1);
            OpenGL.gl.PopMatrix();
        }

        /// <summary>
        /// Same shape and lighting as Draw, but keeps whatever color is current.
        /// </summary>
        public override void DrawWithoutColor()
        {
            OpenGL.gl.Enable(OpenGL.gl.LIGHTING);

            OpenGL.gl.PushMatrix();
            OpenGL.gl.Translatef(this.vertices[0, 0], this.vertices[0, 1], this.vertices[0, 2]);
            OpenGL.gl.Rotatef(this.onXY, 0, 0, 1);
            OpenGL.gl.Rotatef(this.fromXY - 90, 0, -1, 0);
            OpenGL.glu.Cylinder(OpenGLControl.quadric, this.radius, this.radius, this.length, 8, 1);
            OpenGL.gl.PopMatrix();
        }

        public override void DrawForShadow()
        {
            // Changes neither color nor lighting and draws only the shape.
            OpenGL.gl.PushMatrix();
            OpenGL.gl.Translatef(this.vertices[0, 0], this.vertices[0, 1], this.vertices[0, 2]);
            OpenGL.gl.Rotatef(this.onXY, 0, 0, 1);
            OpenGL.gl.Rotatef(this.fromXY - 90, 0, -1, 0);
            OpenGL.glu.Cylinder(OpenGLControl.quadric, this.radius, this.radius, this.length, 8, 1);
            OpenGL.gl.PopMatrix();
        }

        public override void DrawForSelection( System.Drawing.Color indexMappedColor )
        {
            // Sets the given color as an exact byte triple before the shape, and does not enable
            // lighting.
            OpenGL.gl.Color3ub( indexMappedColor.R, indexMappedColor.G, indexMappedColor.B );

            OpenGL.gl.PushMatrix();
            OpenGL.gl.Translatef(this.vertices[0, 0], this.vertices[0, 1], this.vertices[0, 2]);
            OpenGL.gl.Rotatef(this.onXY, 0, 0, 1);
            OpenGL.gl.Rotatef(this.fromXY - 90, 0, -1, 0);
            OpenGL.glu.Cylinder(OpenGLControl.quadric, this.radius, this.radius, this.length, 8, 1);
            OpenGL.gl.PopMatrix();
        }
    }
}
