/*
 * A four-cornered face stored as four 3D vertices, with a unit normal computed from the first
 * three. It can be drawn in OpenGL with its fill color and normal, with no color or normal for
 * plain and shadow passes, in an edge color, or in an index-mapped color for picking, and it can
 * show its normal as a short segment. Area and volume are summed over two triangles that share the
 * diagonal from vertex 0 to vertex 2. FlipNormal reverses both the normal and the vertex order, so
 * the two stay consistent.
 */
using System;
using System.Collections;
using System.Drawing;
using System.ComponentModel;
using OpenGL;

namespace openglFramework.Standard
{
    [Serializable]
    public class entPanel : EntityProfessional
    {
        /// <summary>
        /// Unit length after UpdateNormal; the Normal property hands out and accepts this array
        /// itself rather than a copy.
        /// </summary>
        protected float[] normal;
        protected float[,] stPoints;

        #region ClassInterface
        /// <summary>
        /// The panel is built only when exactly four points are given, each a float[3], read in
        /// list order; with any other count, vertices and normal stay unassigned.
        /// </summary>
        public entPanel(ArrayList NPoints, ArrayList SPoints, Color color)
            : base(color)
        {
            if (NPoints.Count == 4)
            {
                vertices = new float[4, 3];
                vertices2D = new float[4, 2];
                // Starts at -1 because the index is advanced before each point is stored.
                int i = -1;
                foreach (float[] punt in NPoints)
                {
                    i++;
                    vertices[i, 0] = punt[0];
                    vertices[i, 1] = punt[1];
                    vertices[i, 2] = punt[2];
                }
                UpdateNormal();
            }
        }
        /// <summary>
        /// Allocates only vertices2D; vertices and normal stay unassigned.
        /// </summary>
        public entPanel()
        {
            vertices2D = new float[4, 2];
        }
        public entPanel(float p1x, float p1y, float p1z,
                        float p2x, float p2y, float p2z,
                        float p3x, float p3y, float p3z,
                        float p4x, float p4y, float p4z, Color color)
            : base(color)
        {
            vertices = new float[4, 3];
            vertices2D = new float[4, 2];
            vertices[0, 0] = p1x; vertices[0, 1] = p1y; vertices[0, 2] = p1z;
            vertices[1, 0] = p2x; vertices[1, 1] = p2y; vertices[1, 2] = p2z;
            vertices[2, 0] = p3x; vertices[2, 1] = p3y; vertices[2, 2] = p3z;
            vertices[3, 0] = p4x; vertices[3, 1] = p4y; vertices[3, 2] = p4z;
            UpdateNormal();
        }
        public entPanel(float[] p1, float[] p2, float[] p3, float[] p4, Color color)
            : base(color)
        {
            vertices = new float[4, 3];
            vertices2D = new float[4, 2];
            vertices[0, 0] = p1[0]; vertices[0, 1] = p1[1]; vertices[0, 2] = p1[2];
            vertices[1, 0] = p2[0]; vertices[1, 1] = p2[1]; vertices[1, 2] = p2[2];
            vertices[2, 0] = p3[0]; vertices[2, 1] = p3[1]; vertices[2, 2] = p3[2];
            vertices[3, 0] = p4[0]; vertices[3, 1] = p4[1]; vertices[3, 2] = p4[2];
            UpdateNormal();
        }
        public entPanel(float[] p1, float[] p2, float[] p3, float[] p4, Color color, Color colorEdges)
            : base(color)
        {
            // Only this constructor sets colorEdges; the others keep the value from the base
            // class.
            this.colorEdges = colorEdges;
            vertices = new float[4, 3];
            vertices2D = new float[4, 2];
            vertices[0, 0] = p1[0]; vertices[0, 1] = p1[1]; vertices[0, 2] = p1[2];
            vertices[1, 0] = p2[0]; vertices[1, 1] = p2[1]; vertices[1, 2] = p2[2];
            vertices[2, 0] = p3[0]; vertices[2, 1] = p3[1]; vertices[2, 2] = p3[2];
            vertices[3, 0] = p4[0]; vertices[3, 1] = p4[1]; vertices[3, 2] = p4[2];
            UpdateNormal();
        }
        #endregion

        #region Properties
        public float[] Vertex1
        {
            get
            {
                float[] p = new float[3];
                p[0] = vertices[0, 0]; p[1] = vertices[0, 1]; p[2] = vertices[0, 2];
                return p;
            }
        }
        public float[] Vertex2
        {
            get
            {
                float[] p = new float[3];
                p[0] = vertices[1, 0]; p[1] = vertices[1, 1]; p[2] = vertices[1, 2];
                return p;
            }
        }
        public float[] Vertex3
        {
            get
            {
                float[] p = new float[3];
                p[0] = vertices[2, 0]; p[1] = vertices[2, 1]; p[2] = vertices[2, 2];
                return p;
            }
        }
        public float[] Vertex4
        {
            get
            {
                float[] p = new float[3];
                p[0] = vertices[3, 0]; p[1] = vertices[3, 1]; p[2] = vertices[3, 2];
                return p;
            }
        }
        /// <summary>
        /// Hidden from property grids.
        /// </summary>
        [Browsable(false)]
        public float[] Normal
        {
            get { return normal; }
            set { normal = value; }
        }
        /// <summary>
        /// Sums the triangles (0,1,2) and (0,2,3), split along the diagonal from vertex 0 to vertex
        /// 2; for corners (0,0,0),(2,0,0),(2,1,0),(0,1,0), these are the two halves of the 2 by 1
        /// rectangle.
        /// </summary>
        [Category("Mass")]
        public float Area
        {
            get
            {
                return (Triangle.Area3D(vertices[0, 0], vertices[0, 1], vertices[0, 2],
                                        vertices[1, 0], vertices[1, 1], vertices[1, 2],
                                        vertices[2, 0], vertices[2, 1], vertices[2, 2]) +
                        Triangle.Area3D(vertices[0, 0], vertices[0, 1], vertices[0, 2],
                                        vertices[2, 0], vertices[2, 1], vertices[2, 2],
                                        vertices[3, 0], vertices[3, 1], vertices[3, 2]));

            }
        }
        /// <summary>
        /// Uses the same two-triangle split as Area, adding Triangle.VolumeUnder for each triangle.
        /// </summary>
        [Category("Mass")]
        public float Volume
        {
            get
            {
                return (Triangle.VolumeUnder(vertices[0, 0], vertices[0, 1], vertices[0, 2],
                                        vertices[1, 0], vertices[1, 1], vertices[1, 2],
                                        vertices[2, 0], vertices[2, 1], vertices[2, 2]) +
                        Triangle.VolumeUnder(vertices[0, 0], vertices[0, 1], vertices[0, 2],
                                        vertices[2, 0], vertices[2, 1], vertices[2, 2],
                                        vertices[3, 0], vertices[3, 1], vertices[3, 2]));
            }
        }
        #endregion

        #region Draw Methods
        public override void Draw()
        {
            SetOpenGLColor();

            gl.Begin(gl.GL_QUADS);
            // One normal set before the vertices applies to all four, so the whole quad is shaded
            // flat.
            gl.Normal3fv(normal);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
            gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
            gl.Vertex3f(vertices[3, 0], vertices[3, 1], vertices[3, 2]);
            gl.End();
        }
        /// <summary>
        /// Sets no color or normal, so the caller's current color is used, as the back-buffer pass
        /// needs.
        /// </summary>
        public override void DrawWithoutColor()
        {
            gl.Begin(gl.GL_QUADS);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
            gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
            gl.Vertex3f(vertices[3, 0], vertices[3, 1], vertices[3, 2]);
            gl.End();
        }
        public override void DrawEdges()
        {
            // Differs from DrawWithoutColor only in the color; no polygon mode is set here, so
            // whether the quad shows filled or outlined depends on the caller's state.
            gl.Color3ub(colorEdges.R, colorEdges.G, colorEdges.B);
            gl.Begin(gl.GL_QUADS);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
            gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
            gl.Vertex3f(vertices[3, 0], vertices[3, 1], vertices[3, 2]);
            gl.End();
        }
        /// <summary>
        /// Sends geometry only, with no color or normal.
        /// </summary>
        public override void DrawForShadow()
        {
            gl.Begin(gl.GL_QUADS);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
            gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
            gl.Vertex3f(vertices[3, 0], vertices[3, 1], vertices[3, 2]);
            gl.End();
        }
        /// <summary>
        /// Sends two vertices with no Begin/End, so the caller supplies the primitive; inside a
        /// GL_LINES batch they form a segment from vertex 0 along the normal, of length 1 once the
        /// normal is normalized.
        /// </summary>
        public override void DrawNormals()
        {
            gl.Vertex3f(vertices[0, 0],
                        vertices[0, 1],
                        vertices[0, 2]);
            gl.Vertex3f(vertices[0, 0] + normal[0],
                        vertices[0, 1] + normal[1],
                        vertices[0, 2] + normal[2]);
        }
        #endregion

        /// <summary>
        /// Only vertices 0, 1 and 2 are used, so the fourth vertex does not affect the normal;
        /// vertices must be filled before this runs.
        /// </summary>
        protected void UpdateNormal()
        {
            normal = openglFramework.Geometry.Vector.Normal(new float[3] { vertices[0, 0],
                                                                           vertices[0, 1],
                                                                           vertices[0, 2]},
                                                            new float[3] { vertices[1, 0],
                                                                           vertices[1, 1],
                                                                           vertices[1, 2] },
                                                                      new float[3] { vertices[2, 0],
                                                                           vertices[2, 1],
                                                                           vertices[2, 2] });
            openglFramework.Geometry.Vector.Normalize(ref normal);
        }
        /// <summary>
        /// Swapping vertices 1 and 3 turns the order 0,1,2,3 into 0,3,2,1, which reverses the
        /// winding to match the negated normal; a later UpdateNormal, which reads the first three
        /// vertices, then gives the flipped direction as well.
        /// </summary>
        public override void FlipNormal()
        {
            normal[0] = -normal[0];
            normal[1] = -normal[1];
            normal[2] = -normal[2];
            float exchP4x = vertices[3, 0];
            float exchP4y = vertices[3, 1];
            float exchP4z = vertices[3, 2];
            vertices[3, 0] = vertices[1, 0];
            vertices[3, 1] = vertices[1, 1];
            vertices[3, 2] = vertices[1, 2];
            vertices[1, 0] = exchP4x;
            vertices[1, 1] = exchP4y;
            vertices[1, 2] = exchP4z;
        }
        public override void DrawForSelection(Color indexMappedColor)
        {
            // Only red, green and blue come from the mapped color, and no normal is sent.
            gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
            gl.Begin(gl.GL_QUADS);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
            gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
            gl.Vertex3f(vertices[3, 0], vertices[3, 1], vertices[3, 2]);
            gl.End();
        }
        public override EntityStandard Duplicate()
        {
            // Builds a new Quad from the four vertex positions and the fill color.
            return new Quad(vertices[0, 0], vertices[0, 1], vertices[0, 2],
                            vertices[1, 0], vertices[1, 1], vertices[1, 2],
                            vertices[2, 0], vertices[2, 1], vertices[2, 2],
                            vertices[3, 0], vertices[3, 1], vertices[3, 2], color);
        }
    }
}
