using System;
using openglFramework.Geometry;
using System.Drawing;
using System.ComponentModel;

namespace openglFramework.Standard
{
    /// <summary>
    /// openglBasic Standard Library Arc Entity
    /// </summary>
    [Serializable()]
    public class RichArc : Arc
    {
        private const int GL_LIGHTING = 2896;
        private const int GL_LINE_STIPPLE = 2852;
        private const int GL_LINE_STRIP = 3;

        /// <summary>
        /// Arc Weight Variable
        /// </summary>
        protected float weight;

        /// <summary>
        /// Arc Pattern Variable
        /// </summary>
        protected ushort pattern;

        /// <summary>
        /// RichArc Class Constructor
        /// </summary>
        /// <param name="xCenter">Float for X Center Variable.</param>
        /// <param name="yCenter">Float for Y Center Variable.</param>
        /// <param name="radius">Float for Radius Variable.</param>
        /// <param name="startAngle">Float for Starting Angle Variable.</param>
        /// <param name="endAngle">Float for Ending Angle Variable.</param>
        /// <param name="weight">Float for Weight Variable.</param>
        /// <param name="pattern"> Unsigned Short Integer for Pattern Variable.</param>
        /// <param name="color">Color for Color Variable.</param>
        public RichArc(float xCenter, float yCenter, float radius, float startAngle, float endAngle, float weight, ushort pattern, Color color) :
            base(xCenter, yCenter, 0, radius, startAngle, endAngle, (Transformation)null, color) 
        {
            this.weight = weight;
            this.pattern = pattern;
        }

        /// <summary>
        /// RichArc Class Constructor (No Pattern Variable)
        /// </summary>
        /// <param name="xCenter">Float for X Center Variable.</param>
        /// <param name="yCenter">Float for Y Center Variable.</param>
        /// <param name="radius">Float for Radius Variable.</param>
        /// <param name="startAngle">Float for Starting Angle Variable.</param>
        /// <param name="endAngle">Float for Ending Angle Variable.</param>
        /// <param name="weight">Float for Weight Variable.</param>
        /// <param name="color">Color for Color Variable.</param>
        public RichArc(float xCenter, float yCenter, float radius, float startAngle, float endAngle, float weight, Color color) :
            base(xCenter, yCenter, 0, radius, startAngle, endAngle, (Transformation)null, color) 
        {
            this.weight = weight;
            // 0xFFFF sets every stipple bit, which draws a solid line.
            this.pattern = 0xFFFF;
        }

        /// <summary>
        /// Get/Set Arc Weight
        /// </summary>
        [Category("Attributes")]
        public float Weight
        {
            get { return weight; }
            set { weight = value; }
        }

        /// <summary>
        /// Get/Set Arc Pattern
        /// </summary>
        [Category("Attributes")]
        public ushort Pattern
        {
            get { return pattern; }
            set { pattern = value; }
        }

        /// <summary>
        /// Draw Method
        /// </summary>
        public override void Draw()
        {
            SetOpenGLColor();
            // Lighting is turned off so the line shows its flat set colour. This method does not
            // turn it back on.
            OpenGL.gl.Disable(GL_LIGHTING);
            OpenGL.gl.LineWidth(this.weight);
            // Factor 3 repeats each pattern bit over 3 pixels, so one 16-bit pattern spans 48
            // pixels.
            OpenGL.gl.LineStipple(3, this.pattern);
            OpenGL.gl.Enable(GL_LINE_STIPPLE);
            OpenGL.gl.Begin(GL_LINE_STRIP);
            for (int i = 0; i < vertices.GetLength(0); i++) OpenGL.gl.Vertex3f(vertices[i, 0], vertices[i, 1], vertices[i, 2]);
            OpenGL.gl.End();
            // Resets the width and stipple that this call changed, so that later lines are
            // unaffected.
            OpenGL.gl.LineWidth(1);
            OpenGL.gl.Disable(GL_LINE_STIPPLE);
        }
    }
}
