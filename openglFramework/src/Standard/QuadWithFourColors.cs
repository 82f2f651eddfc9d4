/*
 * Draws a quad that has its own color at each corner: the inherited color plus three more, which
 * OpenGL blends across the face. Draw wraps the four colored vertices in its own Begin/End.
 * DrawList emits the same vertices without Begin/End, so its caller must already be inside a QUADS
 * block. Selection drawing uses one flat color. Duplication and IGES, STL and DXF output carry
 * only the inherited color.
 */
using System;
using System.Collections;
using System.Drawing;
using openglFramework.Iges;

namespace openglFramework.Standard
{
    /// <summary>
    /// Quad whose four corners each have their own color.
    /// </summary>
    [Serializable()]
    public class QuadWithFourColors : Quad
    {
		/// <summary>
		/// Colors of the second, third and fourth corners; the first corner uses the inherited
		/// color field.
		/// </summary>
		protected Color color1, color2, color3;

		#region Constructors
        /// <summary>
        /// Constructor 
        /// </summary>
        public QuadWithFourColors(float[] p1, float[] p2, float[] p3, float[] p4, Color color, Color colorA, Color colorB, Color colorC)
            : base(p1, p2, p3, p4, color)
		{
			color1 = colorA;
			color2 = colorB;
			color3 = colorC;
		}
		#endregion Constructors

		#region Drawing methods
		/// <summary>
		/// Draws the quad
		/// </summary>
		public override void Draw()
		{
			OpenGL.gl.Begin(OpenGL.gl.QUADS);
			OpenGL.gl.Normal3fv(normal);

			// Alpha is fixed at 127, about half opacity, whatever alpha the Color holds. Each
			// Color4ub call applies to the Vertex3f that follows it.
			OpenGL.gl.Color4ub(color.R,color.G,color.B, 127);
			OpenGL.gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);

			OpenGL.gl.Color4ub(color1.R, color1.G, color1.B, 127);
			OpenGL.gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);

			OpenGL.gl.Color4ub(color2.R, color2.G, color2.B, 127);
			OpenGL.gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);

			OpenGL.gl.Color4ub(color3.R, color3.G, color3.B, 127);
			OpenGL.gl.Vertex3f(vertices[3, 0], vertices[3, 1], vertices[3, 2]);
			OpenGL.gl.End();
		}


		/// <summary>
		/// This method draws the entity
		/// </summary>
		public override void DrawList()
		{
			// There is no Begin/End here, so the caller must open a QUADS block before calling and
			// close it afterwards.
			OpenGL.gl.Normal3fv(normal);

			OpenGL.gl.Color4ub(color.R, color.G, color.B, 127);
			OpenGL.gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);

			OpenGL.gl.Color4ub(color1.R, color1.G, color1.B, 127);
			OpenGL.gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);

			OpenGL.gl.Color4ub(color2.R, color2.G, color2.B, 127);
			OpenGL.gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);

			OpenGL.gl.Color4ub(color3.R, color3.G, color3.B, 127);
			OpenGL.gl.Vertex3f(vertices[3, 0], vertices[3, 1], vertices[3, 2]);
		}


		/// <summary>
		/// Draws the quad for the selection buffer
		/// </summary>
		public override void DrawForSelection(Color indexMappedColor)
		{
			// The color is set once before Begin, so every vertex gets the index-mapped color. No
			// normal is sent, because only the color identifies the entity.
			OpenGL.gl.Color3ub(indexMappedColor.R,indexMappedColor.G,indexMappedColor.B);
			OpenGL.gl.Begin(OpenGL.gl.QUADS);
			OpenGL.gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
			OpenGL.gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
			OpenGL.gl.Vertex3f(vertices[2,0],vertices[2,1],vertices[2,2]);
			OpenGL.gl.Vertex3f(vertices[3,0],vertices[3,1],vertices[3,2]);
			OpenGL.gl.End();
		}


		/// <summary>
		/// This method is called when we want to duplicate an element
		/// </summary>
		/// <returns></returns>
		public override EntityStandard Duplicate()
		{
			// Returns a plain Quad with the same four points and only the first color.
			return new Quad(	vertices[0, 0], vertices[0, 1], vertices[0, 2],
								vertices[1, 0], vertices[1, 1], vertices[1, 2],
								vertices[2, 0], vertices[2, 1], vertices[2, 2],
								vertices[3, 0], vertices[3, 1], vertices[3, 2],
								color);
		}


		/// <summary>
		/// This method converts the quad into a collection of Iges entities
		/// </summary>
		public override void AddIgesEntities(ArrayList igesEntities, ref int index)
		{
			//Create lines
			Iges.Line line1 = new Iges.Line(vertices[0,0], vertices[0,1], vertices[0,2], vertices[1,0], vertices[1,1], vertices[1,2], "01010000");
            // AssignID takes its id from the shared index, so entities get ids in the order they
            // are assigned here.
            line1.AssignID(ref index);
            line1.AddToTheList(igesEntities);

			// The second line runs from vertex 3 to vertex 2, so it points the same way as line1
			// (vertex 0 to 1). The ruled surface therefore pairs vertex 0 with 3 and vertex 1 with
			// 2.
			Iges.Line line2 = new Iges.Line(vertices[3,0], vertices[3,1], vertices[3,2], vertices[2,0], vertices[2,1], vertices[2,2], "01010000");
            line2.AssignID(ref index);
            line2.AddToTheList(igesEntities);

			//Create a ruled surface
			Iges.RuledSurface r = new Iges.RuledSurface(line1.EntityID, line2.EntityID, 0, color);
            // CreateChildren runs before the surface's own AssignID on the same index, so the
            // surface's id comes after any ids the children take.
            r.CreateChildren(ref index);
            r.AssignID(ref index);
            r.AddToTheList(igesEntities);
		}


		/// <summary>
		/// This method returns the number of triangles that compose this object
		/// </summary>
		/// <returns></returns>
		public override int NumberOfTriangles()
		{
			// Matches the two triangles that WriteBinarySTL writes.
			return 2;
		}
        #endregion Drawing methods

        public override void WriteBinarySTL(System.IO.BinaryWriter bw)
        {
            // The normal is copied into a new array so that normalizing does not change the stored
            // normal.
            float[] normals = new float[3];
            normal.CopyTo(normals, 0);
            Geometry.Vector.Normalize(ref normals);

            //First triangle
            bw.Write(normals[0]);
            bw.Write(normals[1]);
            bw.Write(normals[2]);
            bw.Write(vertices[0, 0]);
            bw.Write(vertices[0, 1]);
            bw.Write(vertices[0, 2]);
            bw.Write(vertices[1, 0]);
            bw.Write(vertices[1, 1]);
            bw.Write(vertices[1, 2]);
            bw.Write(vertices[2, 0]);
            bw.Write(vertices[2, 1]);
            bw.Write(vertices[2, 2]);
            short c = 0;
            // Builds a 15-bit color by scaling each channel from 0-255 to 0-31 with truncating
            // integer division, then packing B into bits 10-14, G into bits 5-9 and R into bits
            // 0-4. For example, R=255, G=128, B=0 gives 31 + (15<<5) = 511.
            c = (short)((color.B * 31 / 255 << 10) + (color.G * 31 / 255 << 5) + color.R * 31 / 255);
            bw.Write(c);

            //Second triangle
            bw.Write(normals[0]);
            bw.Write(normals[1]);
            bw.Write(normals[2]);
            // The second triangle is 0,2,3 and shares the 0-2 diagonal with the first triangle
            // (0,1,2), keeping the same winding. It reuses the same normal and attribute word.
            bw.Write(vertices[0, 0]);
            bw.Write(vertices[0, 1]);
            bw.Write(vertices[0, 2]);
            bw.Write(vertices[2, 0]);
            bw.Write(vertices[2, 1]);
            bw.Write(vertices[2, 2]);
            bw.Write(vertices[3, 0]);
            bw.Write(vertices[3, 1]);
            bw.Write(vertices[3, 2]);
            bw.Write(c);
        }

		public override void WriteDXF(Dxf dxf, System.IO.TextWriter tw)
		{
			// Writes one 3DFACE with the four corners in order and the inherited color.
			dxf.Write3DFACE(	new float[3] { vertices[0, 0], vertices[0, 1], vertices[0, 2] }, 
								new float[3] { vertices[1, 0], vertices[1, 1], vertices[1, 2] },
								new float[3] { vertices[2, 0], vertices[2, 1], vertices[2, 2] },
								new float[3] { vertices[3, 0], vertices[3, 1], vertices[3, 2] },
								color, tw);
		}
	}
}
