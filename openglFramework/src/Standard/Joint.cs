/*
 * Draws a point as a sphere of adjustable radius, centred on its single vertex. Each draw path
 * translates inside a PushMatrix/PopMatrix pair, so the model-view matrix is restored afterwards.
 * The paths differ only in how they set colour and lighting.
 */
using System;
using openglFramework.Iges;
using System.Drawing;
using OpenGL;

namespace openglFramework.Standard
{
    [Serializable]
    public class Joint : Point
    {
        private float radius;

        public Joint(float x, float y, float z, Color color)
            : base(x, y, z, color)
        {
            radius = 2.5f;
        }

        public Joint(float x, float y, float z, float radius, Color color)
            : base(x, y, z, color)
        {
            this.radius = radius;
        }

        public float Radius
        {
            get { return radius; }
            set { radius = value; }
        }

        public override void Draw()
        {            
            SetOpenGLColor();
            gl.Enable(gl.GL_LIGHTING);

            gl.PushMatrix();
            gl.Translatef(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            // Uses the shared OpenGLControl.quadric with 8 slices and 8 stacks, which gives a
            // coarse sphere.
            glu.Sphere(OpenGLControl.quadric, radius, 8, 8);
            gl.PopMatrix();
        }

        public override void DrawWithoutColor()
        {
            gl.Enable(gl.GL_LIGHTING);
            gl.PushMatrix();
            gl.Translatef(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            glu.Sphere(OpenGLControl.quadric, radius, 8, 8);
            gl.PopMatrix();
        }

        public override void DrawForShadow()
        {
            // Sets neither colour nor lighting, so both come from whatever state the caller set
            // for the shadow pass.
            gl.PushMatrix();
            gl.Translatef(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            glu.Sphere(OpenGLControl.quadric, radius, 8, 8);
            gl.PopMatrix();
        }
        
        public override void DrawForSelection(Color indexMappedColor)
        {
            // The index-mapped colour is set before the sphere is drawn, so the sphere carries the
            // colour that identifies this entity in the selection pass.
            gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
            gl.PushMatrix();
            gl.Translatef(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            glu.Sphere(OpenGLControl.quadric, radius, 8, 8);
            gl.PopMatrix();
        }
    }
}
