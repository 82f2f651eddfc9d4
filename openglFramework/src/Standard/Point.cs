/*
 * Represents a single 3D position, kept in row 0 of the inherited vertices array, and renders it
 * as one GL_POINTS vertex. The same coordinates feed duplication, IGES export through an
 * Iges.Point and DXF output through Dxf.WritePOINT. Joint reuses this storage and replaces only
 * the drawing.
 */
using System;
using System.Windows.Forms;
using OpenGL;
using openglFramework.Iges;
using System.Collections;
using System.Drawing;
using System.IO;

namespace openglFramework.Standard
{
    /// <summary>
    /// This class represents a Vertex. This vertex is representes as a 3D point in the 3D space.
    /// </summary>
    [Serializable]
    public class Point : EntityProfessional
    {
        public Point(float x, float y, float z, Color color)
            : base(color)
        {
            this.vertices = new float[1, 3];
            // vertices2D gets one row to match the single vertex, but it is not filled here.
            this.vertices2D = new float[1, 2];

            this.vertices[0, 0] = x;
            this.vertices[0, 1] = y;
            this.vertices[0, 2] = z;
        }

        /// <summary>
        /// The position of this point.
        /// </summary>
        public float[] Vertex1
        {
            get
            {
                // Each call returns a fresh array, so writing into it does not move the point.
                return (new float[3] { vertices[0, 0], vertices[0, 1], vertices[0, 2] });
            }
        }

        public override void Draw()
        {
            SetOpenGLColor();
            gl.Begin(gl.GL_POINTS);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.End();
        }

        public override void DrawWithoutColor()
        {
            gl.Begin(gl.GL_POINTS);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.End();
        }

        public override void DrawForSelection(Color indexMappedColor)
        {
            gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
            gl.Begin(gl.GL_POINTS);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.End();
        }

        /// <summary>
        /// Make a duplicated copy of the current entity.
        /// </summary>
        /// <returns>An exact copy of the current entity.</returns>
        public override EntityStandard Duplicate()
        {
            // The copy takes only the current colour and coordinates; the constructor allocates
            // vertices2D afresh.
            return (new Point(vertices[0, 0], vertices[0, 1], vertices[0, 2], color));
        }

        public override void AddIgesEntities(ArrayList igesEntities,ref int index)
        {
            // CreateChildren and AssignID take the shared index by ref before the entity is added
            // to the list, so the numbering continues from one exported entity to the next.
            openglFramework.Iges.Point p=new openglFramework.Iges.Point(vertices[0,0],vertices[0,1],vertices[0,2],color);
            p.CreateChildren(ref index);
            p.AssignID(ref index);
            p.AddToTheList(igesEntities);
        }

        public override void WriteDXF(Dxf dxf,TextWriter tw)
        {
            dxf.WritePOINT(new float[3] { vertices[0, 0], vertices[0, 1], vertices[0, 2] }, color, tw);
        }
    }
}
