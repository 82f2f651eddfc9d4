/*
 * A straight segment stored as two 3D vertices, plus a variant that adds a line width. The segment
 * can be drawn in OpenGL three ways: in its own color with lighting off, with no color for passes
 * where the caller sets it, or in an index-mapped color for picking. It can also be copied, handed
 * to the IGES exporter as an IGES line with its children, or written to DXF through the Dxf
 * helper.
 */
using System;
using System.Collections;
using System.Drawing;
using openglFramework.Geometry;
using OpenGL;

namespace openglFramework.Standard
{
    [Serializable]
    public class Line : EntityProfessional
    {
        #region ClassInterface
        public Line() { }
        public Line(float x1, float y1, float z1, float x2, float y2, float z2, Color color)
            : base(color)
        {
            // Row 0 is the start point and row 1 the end point, each stored as x, y, z.
            vertices = new float[2, 3];
            vertices2D = new float[2, 2];
            vertices[0, 0] = x1;
            vertices[0, 1] = y1;
            vertices[0, 2] = z1;
            vertices[1, 0] = x2;
            vertices[1, 1] = y2;
            vertices[1, 2] = z2;
        }
        public Line(float[] p1, float[] p2, Color color)
            : base(color)
        {
            vertices = new float[2, 3];
            vertices2D = new float[2, 2];
            vertices[0, 0] = p1[0];
            vertices[0, 1] = p1[1];
            vertices[0, 2] = p1[2];
            vertices[1, 0] = p2[0];
            vertices[1, 1] = p2[1];
            vertices[1, 2] = p2[2];
        }
        /// <summary>
        /// Only the first row of each matrix is read.
        /// </summary>
        public Line(float[,] v1, float[,] v2, Color color)
            : base(color)
        {
            vertices = new float[2, 3];
            vertices2D = new float[2, 2];
            vertices[0, 0] = v1[0, 0];
            vertices[0, 1] = v1[0, 1];
            vertices[0, 2] = v1[0, 2];
            vertices[1, 0] = v2[0, 0];
            vertices[1, 1] = v2[0, 1];
            vertices[1, 2] = v2[0, 2];
        }
        #endregion

        #region Properties
        /// <summary>
        /// Returns a new array each time, so changing it does not move the line.
        /// </summary>
        public float[] Vertex1
        {
            get
            {
                float[] p = new float[3];
                p[0] = vertices[0, 0];
                p[1] = vertices[0, 1];
                p[2] = vertices[0, 2];
                return p;
            }
        }
        public float[] Vertex2
        {
            get
            {
                float[] p = new float[3];
                p[0] = vertices[1, 0];
                p[1] = vertices[1, 1];
                p[2] = vertices[1, 2];
                return p;
            }
        }
        #endregion

        #region Draw Methods
        public override void Draw()
        {
            // Lighting is turned off so the segment shows its flat color.
            gl.Disable(gl.GL_LIGHTING);
            SetOpenGLColor();

            gl.Begin(gl.GL_LINES);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
            gl.End();
        }
        public override void DrawWithoutColor()
        {
            gl.Begin(gl.GL_LINES);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
            gl.End();
        }
        public override void DrawForSelection(Color indexMappedColor)
        {
            // Only red, green and blue are taken from the mapped color.
            gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
            gl.Begin(gl.GL_LINES);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
            gl.End();
        }
        public override EntityStandard Duplicate()
        {
            // Builds a fresh Line from the coordinate values, so the copy has its own vertex
            // array.
            return new Line(vertices[0, 0], vertices[0, 1], vertices[0, 2],
                            vertices[1, 0], vertices[1, 1], vertices[1, 2],
                            color);
        }

        public override void AddIgesEntities(ArrayList igesEntities, ref int index)
        {
            Iges.Line line = new openglFramework.Iges.Line(vertices[0, 0], vertices[0, 1], vertices[0, 2],
                                                           vertices[1, 0], vertices[1, 1], vertices[1, 2],
                                                           color);
            // Children get IDs before the line itself; starting at index 1 with one child, the
            // child takes 1, the line takes 3, and index is left at 5. AddToTheList then puts the
            // children ahead of the line.
            line.CreateChildren(ref index);
            line.AssignID(ref index);
            line.AddToTheList(igesEntities);
        }
        public override void WriteDXF(Dxf dxf, System.IO.TextWriter tw)
        {
            dxf.WriteLINE(vertices[0, 0], vertices[0, 1], vertices[0, 2],
                          vertices[1, 0], vertices[1, 1], vertices[1, 2], color, tw);
        }
        #endregion
    }

    [Serializable]
    public class extLine : Line
    {
        /// <summary>
        /// Width passed to glLineWidth; it stays in effect for later drawing once set.
        /// </summary>
        protected float weight;
        protected UInt16 pattern;

        public extLine(float x1, float y1, float z1, float x2, float y2, float z2, Color color,
                       float weight)
            : base(x1, y1, z1, x2, y2, z2, color)
        {
            this.weight = weight;
        }
        public extLine(float[] p1, float[] p2, Color color, float weight)
            : base(p1, p2, color)
        {
            this.weight = weight;
        }

        #region Draw Methods
        public override void Draw()
        {
            // base.Draw sets the color and turns lighting off, then the segment is drawn at
            // weight.
            base.Draw();
            gl.LineWidth(weight);
            gl.Begin(gl.GL_LINES);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
            gl.End();
        }
        public override void DrawList()
        {
            // Only the two vertices are sent here, with no Begin/End, so they count only inside a
            // primitive the caller has opened.
            base.DrawList();
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
        }
        public override void DrawForSelection(Color indexMappedColor)
        {
            gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
            // Uses the same width as Draw, so the picked shape matches the drawn one.
            gl.LineWidth(weight);
            gl.Begin(gl.GL_LINES);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
            gl.End();
        }
        public override EntityStandard Duplicate()
        {
            // The weight is carried over to the copy.
            return new extLine(vertices[0, 0], vertices[0, 1], vertices[0, 2],
                               vertices[1, 0], vertices[1, 1], vertices[1, 2],
                               color, weight);
        }
        #endregion
    }
}
