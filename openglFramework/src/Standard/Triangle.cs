#region Using Directives
using System;
using System.Drawing;
using System.IO;
using System.ComponentModel;
using System.Collections;
using openglFramework.Geometry;
using openglFramework.Iges;
using openglFramework.GlControl;
#endregion

namespace openglFramework.Standard
{
    /// <summary>
    ///Triangle holds 3 3D points and the normal vector of a face.
    /// </summary>    
    [Serializable()]
    public class Triangle : EntityProfessional
    {
        private const int GL_TRIANGLES = 4;
        private const int GL_LIGHTING = 2896;

        /// <summary>
        /// This is shared by reference through the Normal property, so a caller that changes the
        /// returned array changes this face's normal.
        /// </summary>
        protected float[] normal;

        public Triangle() : base()
        {  
            base.vertices2D = new float[3, 2];
        }
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="p1x">Vertex 1 X</param>
        /// <param name="p1y">Vertex 1 Y</param>
        /// <param name="p1z">Vertex 1 Z</param>
        /// <param name="p2x">Vertex 2 X</param>
        /// <param name="p2y">Vertex 2 Y</param>
        /// <param name="p2z">Vertex 2 Z</param>
        /// <param name="p3x">Vertex 3 X</param>
        /// <param name="p3y">Vertex 3 Y</param>
        /// <param name="p3z">Vertex 3 Z</param>
        /// <param name="color">Face color</param>
        /// <returns></returns>
        public Triangle(float p1x, float p1y, float p1z, float p2x, float p2y, float p2z, float p3x, float p3y, float p3z, Color color) : base(color)//ok
        {
            vertices = new float[3,3];
            base.vertices2D = new float[3, 2];
            vertices[0, 0] = p1x;
            vertices[0, 1] = p1y;
            vertices[0, 2] = p1z;
            vertices[1, 0] = p2x;
            vertices[1, 1] = p2y;
            vertices[1, 2] = p2z;
            vertices[2, 0] = p3x;
            vertices[2, 1] = p3y;
            vertices[2, 2] = p3z;
            UpdateNormal();            
        }
        /// <summary>
        /// Constructor 
        /// </summary>
        /// <param name="p1">Vertex 1</param>
        /// <param name="p2">Vertex 2</param>
        /// <param name="p3">Vertex 3</param>
        /// <param name="color">Face color</param>
        /// <returns></returns>
        public Triangle(float[] p1,float[] p2,float[] p3,Color color) : base(color)//ok
        {
            vertices = new float[3, 3];
            base.vertices2D = new float[3, 2];
            vertices[0, 0] = p1[0];
            vertices[0, 1] = p1[1];
            vertices[0, 2] = p1[2];
            vertices[1, 0] = p2[0];
            vertices[1, 1] = p2[1];
            vertices[1, 2] = p2[2];
            vertices[2, 0] = p3[0];
            vertices[2, 1] = p3[1];
            vertices[2, 2] = p3[2];
            UpdateNormal();
        }
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="n">Normal Vector</param>
        /// <param name="p1">Vertex 1</param>
        /// <param name="p2">Vertex 2</param>
        /// <param name="p3">Vertex 3</param>
        /// <param name="color">Face color</param>
        /// <returns></returns>
        public Triangle(float[] n,float[] p1,float[] p2,float[] p3,Color color) : base(color)//ok
        {
            vertices = new float[3, 3];
            base.vertices2D = new float[3, 2];
            vertices[0, 0] = p1[0];
            vertices[0, 1] = p1[1];
            vertices[0, 2] = p1[2];
            vertices[1, 0] = p2[0];
            vertices[1, 1] = p2[1];
            vertices[1, 2] = p2[2];
            vertices[2, 0] = p3[0];
            vertices[2, 1] = p3[1];
            vertices[2, 2] = p3[2];
            // The normal given here is stored as passed, without being normalized or checked
            // against the winding, and the stored array is the caller's own.
            this.normal = n;            
        }
        /// <summary>
        /// Updates the normal vector
        /// </summary>
        public void UpdateNormal()//ok
        {
            // The normal points along the side given by the winding order v1, v2, v3. A degenerate
            // face with collinear points has no defined direction to normalize.
            normal = Vector.Normal(new float[]{vertices[0, 0], vertices[0, 1], vertices[0, 2]}, new float[] { vertices[1, 0], vertices[1, 1], vertices[1, 2] }, new float[] { vertices[2, 0], vertices[2, 1], vertices[2, 2] });
            Vector.Normalize(ref normal);
        }
        /// <summary>
        /// Gets vertex 1.
        /// </summary>
        public float[] Vertex1
        {
            get
            {
                // Returns a new array on each call, so writes to the result do not reach the face.
                return new float[] { vertices[0, 0], vertices[0, 1], vertices[0, 2] };
            }
        }

        /// <summary>
        /// Gets vertex 2.
        /// </summary>
        public float[] Vertex2
        {
            get
            {
                return new float[]{vertices[1, 0], vertices[1, 1], vertices[1, 2]};
            }
        }

        /// <summary>
        /// Gets vertex 3.
        /// </summary>
        public float[] Vertex3
        {
            get
            {
                return new float[]{vertices[2, 0], vertices[2, 1], vertices[2, 2]};
            }
        }
        /// <summary>
        /// Gets or sets triangle normal
        /// </summary>
        [Browsable(false)]
        public float[] Normal
        {
            get
            {
                return normal;
            }
            set
            {
                normal = value;
            }
        }
        /// <summary>
        /// Gets surface area
        /// </summary>
        [CategoryAttribute("Mass")]
        public float Area
        {
            get
            {
                return Triangle.Area3D(vertices[0, 0], vertices[0, 1], vertices[0, 2], vertices[1, 0], vertices[1, 1], vertices[1, 2],vertices[2, 0], vertices[2, 1], vertices[2, 2]);
            }
        }
        /// <summary>
        /// Gets volume underneath 
        /// </summary>
        [CategoryAttribute("Mass")]
        public float Volume
        {
            get
            {
                return Triangle.VolumeUnder(vertices[0, 0], vertices[0, 1], vertices[0, 2], vertices[1, 0], vertices[1, 1], vertices[1, 2], vertices[2, 0], vertices[2, 1], vertices[2, 2]);
            }
        }

        /// <summary>
        /// Draws triangle.
        /// </summary>
        public override void Draw()//ok
        {
            SetOpenGLColor();
            OpenGL.gl.Begin(GL_TRIANGLES);
            OpenGL.gl.Normal3fv(normal);
            OpenGL.gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            OpenGL.gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
            OpenGL.gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
            OpenGL.gl.End();            
        }
        /// <summary>
        /// Draws in an optimum way when creating OpenGL Display-Lists.
        /// </summary>
        public override void DrawList()
        {
            SetOpenGLColor();
            // This emits no Begin or End, so the caller must open a GL_TRIANGLES block, as the
            // display-list builder does.
            OpenGL.gl.Normal3fv(normal);
            OpenGL.gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            OpenGL.gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
            OpenGL.gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
        }
        /// <summary>
        /// Just draws triangle without colorint it.
        /// </summary>
        public override void DrawWithoutColor()//ok
        {
            // Turns lighting on and leaves it on after the call returns.
            OpenGL.gl.Enable(GL_LIGHTING);
            OpenGL.gl.Begin(GL_TRIANGLES);
            OpenGL.gl.Normal3fv(normal);
            OpenGL.gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            OpenGL.gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
            OpenGL.gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
            OpenGL.gl.End();
        }
        /// <summary>
        /// Draws triangle vertex normals.
        /// </summary>
        public override void DrawNormals()//ok
        {
            // Emits a line pair from vertex 1 to vertex 1 plus the normal, so the caller must be
            // inside a GL_LINES block. The drawn length equals the normal's length.
            OpenGL.gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            OpenGL.gl.Vertex3f(vertices[0, 0] + normal[0], vertices[0, 1] + normal[1], vertices[0, 2] + normal[2]);
        }
        /// <summary>
        /// Changes winding direction.
        /// </summary>
        public override void FlipNormal()//ok
        {
            // Reversing the normal and swapping vertices 2 and 3 together keeps the winding
            // consistent with the normal. Doing only one of the two would leave them disagreeing.
            normal[0] = -normal[0];
            normal[1] = -normal[1];
            normal[2] = -normal[2];
            float tx = vertices[1, 0], ty = vertices[1, 1], tz = vertices[1, 2];
            vertices[1, 0] = vertices[2, 0];
            vertices[1, 1] = vertices[2, 1];
            vertices[1, 2] = vertices[2, 2];
            vertices[2, 0] = tx;
            vertices[2, 1] = ty;
            vertices[2, 2] = tz;
        }
        /// <summary>
        /// Draws triangles edges.
        /// </summary>
        public override void DrawEdges()//ok
        {            
            SetOpenGLColor();
            OpenGL.gl.Begin(GL_TRIANGLES);
            OpenGL.gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            OpenGL.gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
            OpenGL.gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
            OpenGL.gl.End();
        }
        /// <summary>
        /// Draws triangle's wireframe.
        /// </summary>
        public override void DrawWireframe()//ok
        {
            SetOpenGLColor();
            OpenGL.gl.Begin(GL_TRIANGLES);
            OpenGL.gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            OpenGL.gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
            OpenGL.gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
            OpenGL.gl.End();
        }
        /// <summary>
        /// Draws in stencil buffer for shadowing.
        /// </summary>
        public override void DrawForShadow()//ok
        {
            OpenGL.gl.Begin(GL_TRIANGLES);
            OpenGL.gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            OpenGL.gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
            OpenGL.gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
            OpenGL.gl.End();
        }
        /// <summary>
        /// Optimum way of drawing in an stencil buffer to create shadows.
        /// Use it when creating OpenGL Display-Lists.
        /// </summary>
        public void QuickDraw()
        {
            // Must be called between Begin(GL_TRIANGLES) and End. The color is left to the
            // enclosing state.
            OpenGL.gl.Normal3fv(normal);
            OpenGL.gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            OpenGL.gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
            OpenGL.gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
        }
        /// <summary>
        /// Just like QuickDraw() but without the normal, for shadowing.
        /// </summary>
        public void QuickDrawForShadow()
        {            
            OpenGL.gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            OpenGL.gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
            OpenGL.gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
        }
        /// <summary>
        /// Gets Area from 3D triangle.
        /// </summary>
        public static float Area3D(float x1, float y1, float z1, float x2, float y2, float z2, float x3, float y3, float z3)
        {
            // Each determinant is twice the signed area of the triangle projected onto one
            // coordinate plane (YZ, ZX, XY), so together they form the cross product of two edges.
            // Half its length is the 3D area. For example, (0,0,0), (1,0,0), (0,1,0) gives 0, 0, 1
            // and an area of 0.5.
            float temp1 = Matrix.Determinant(new float[,] { { y1, z1, 1 }, { y2, z2, 1 }, { y3, z3, 1 } });
            float temp2 = Matrix.Determinant(new float[,] { { z1, x1, 1 }, { z2, x2, 1 }, { z3, x3, 1 } });
            float temp3 = Matrix.Determinant(new float[,] { { x1, y1, 1 }, { x2, y2, 1 }, { x3, y3, 1 } });
            return (float)(Math.Sqrt(temp1 * temp1 + temp2 * temp2 + temp3 * temp3) / 2);
        }
        /// <summary>
        /// Gets volume that 3D triangle forms with the Z=0 plane down to.
        /// </summary>
        public static float VolumeUnder(float x1, float y1, float z1, float x2, float y2, float z2, float x3, float y3, float z3)
        {            
            // The signed XY area is multiplied by the mean Z, which is the volume of the prism
            // between the face and Z=0. The sign follows the winding in XY and the sign of the
            // heights, so clockwise faces or faces below Z=0 give a negative volume. For example,
            // a unit right triangle with Z = 3, 3, 3 gives 0.5 * 3 = 1.5.
            return Triangle.Area2D(x1, y1, x2, y2, x3, y3) * (z1 + z2 + z3) / 3;            
        }
        /// <summary>
        /// Gets Area from 2D triangle.
        /// </summary>
        public static float Area2D(float x1,float y1,float x2,float y2,float x3,float y3)
        {
            // This is the signed shoelace area. It is positive for counter-clockwise vertices in
            // XY and zero when the points are collinear.
            return (x1 * (y2 - y3) + x2 * (y3 - y1) + x3 * (y1 - y2)) / 2;
        }
        /// <summary>
        /// Optimum way of drawing to select faces when point inside face.
        /// </summary>
        /// <param name="indexMappedColor">Face color</param>
        public override void DrawForSelection(Color indexMappedColor)//ok      
        {            
            // Each entity is drawn in a flat color that stands for its index, so the picked pixel
            // color can be mapped back to the entity.
            OpenGL.gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
            OpenGL.gl.Begin(GL_TRIANGLES);
            OpenGL.gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            OpenGL.gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
            OpenGL.gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
            OpenGL.gl.End();      
        }        
        /// <summary>
        /// Gets a duplicate of the triangle.
        /// </summary>
        /// <returns>Duplicate</returns>
        public override EntityStandard Duplicate()
        {      
            // Recomputes the normal from the vertices rather than copying it, so a normal that was
            // set by hand is not kept in the copy.
            return new Triangle(vertices[0, 0], vertices[0, 1], vertices[0, 2], vertices[1, 0], vertices[1, 1], vertices[1, 2], vertices[2, 0], vertices[2, 1], vertices[2, 2], color);            
        }
        /// <summary>
        /// Adds and builds all IGES entities to IGES model.
        /// </summary>
        /// <param name="igesEntities">Reference to an ArrayList that holds IGES entities.</param>
        /// <param name="index">Current entity index.</param>
        public override void AddIgesEntities(System.Collections.ArrayList igesEntities, ref int index)
        {
            // Builds two edges that share vertex 1, one from v1 to v2 and one from v1 to v3. A
            // ruled surface between them sweeps the triangular face. Each AssignID call advances
            // index, so these calls must stay in this order for the IDs to match the list order.
            openglFramework.Iges.Line l1 = new openglFramework.Iges.Line(vertices[0, 0], vertices[0, 1], vertices[0, 2], vertices[1, 0], vertices[1, 1], vertices[1, 2], "01010000");//create line segment            
            l1.AssignID(ref index);
            l1.AddToTheList(igesEntities);
            openglFramework.Iges.Line l2 = new openglFramework.Iges.Line(vertices[0, 0], vertices[0, 1], vertices[0, 2], vertices[2, 0], vertices[2, 1], vertices[2, 2], "01010000");//create line segment            
            l2.AssignID(ref index);
            l2.AddToTheList(igesEntities);
            // The ruled surface refers to the line IDs, so the lines must get their IDs first. Its
            // children are created before its own ID is assigned, so they take the lower indices.
            RuledSurface rs = new RuledSurface(l1.EntityID, l2.EntityID, 0, color);            
            rs.CreateChildren(ref index);
            rs.AssignID(ref index);
            rs.AddToTheList(igesEntities);        
        }
        /// <summary>
        /// Gets number of triangles (always returns 1).
        /// </summary>
        /// <returns></returns>
        public override int NumberOfTriangles()
        {
            return 1;
        }
        /// <summary>
        /// Writes triangle data into  a BinaryWriter.
        /// </summary>
        /// <param name="bw">BinaryWriter</param>
        public override void WriteBinarySTL(BinaryWriter bw)
        {
            // Normalizes a copy so the exported normal has unit length without changing the stored
            // normal, which the setter and the constructor that takes a normal can set to any
            // length.
            float[] n = new float[3];
            normal.CopyTo(n,0);
            Vector.Normalize(ref n);
            bw.Write(n[0]);
            bw.Write(n[1]);
            bw.Write(n[2]);
            bw.Write(vertices[0, 0]);
            bw.Write(vertices[0, 1]);
            bw.Write(vertices[0, 2]);
            bw.Write(vertices[1, 0]);
            bw.Write(vertices[1, 1]);
            bw.Write(vertices[1, 2]);
            bw.Write(vertices[2, 0]);
            bw.Write(vertices[2, 1]);
            bw.Write(vertices[2, 2]);
            short value = 0x00;
            // Packs the color into 15 bits as 5 bits per channel, blue in bits 10-14, green in
            // 5-9, red in 0-4, all scaled from 0-255 to 0-31. For example, R=255, G=128, B=0 gives
            // red 31, green 15 (128*31/255 truncated) and blue 0, so the value is 15<<5 + 31 =
            // 511. Bit 15 is always left clear.
            value = (short)(((color.B * 31 / 255) << 10) + ((color.G * 31 / 255) << 5) + (color.R * 31 / 255));
            bw.Write(value);
        }
        /// <summary>
        /// Writes 3DFACE to a dxf file with the appropriate color.
        /// </summary>
        /// <param name="dxf">Dxf class in charge of writing Dxf entities.</param>
        /// <param name="tw">TextWriter</param>
        public override void WriteDXF(Dxf dxf, TextWriter tw)
        {
            // DXF 3DFACE always takes four corners, so the third vertex is repeated as the fourth
            // to close the face as a triangle.
            dxf.Write3DFACE(new float[] { vertices[0, 0], vertices[0, 1], vertices[0, 2] }, new float[] { vertices[1, 0], vertices[1, 1], vertices[1, 2] }, new float[] { vertices[2, 0], vertices[2, 1], vertices[2, 2] }, new float[] { vertices[2, 0], vertices[2, 1], vertices[2, 2] }, color, tw);
        }
    }
}
