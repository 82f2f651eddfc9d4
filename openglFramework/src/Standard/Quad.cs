/*
 * Holds a four-cornered face as a 4×3 vertex array and draws, measures and exports it. The
 * constructors fill the corners and compute the unit normal from the first three. The drawing
 * methods emit the corners in stored order, either in their own gl.QUADS batch or bare for a batch
 * the caller opens. Area, Volume, the STL writer and NumberOfTriangles all treat the face as
 * triangles (0,1,2) and (0,2,3), split along the 0–2 diagonal. FlipNormal reverses both the normal
 * and the stored winding, so every later reader sees the flipped face.
 */
using System; 
using System.Drawing;
using System.Collections;
using System.IO;
using OpenGL;
using openglFramework;
using openglFramework.Geometry;
using openglFramework.Iges;
using openglFramework.Standard;

namespace openglFramework.Standard {
	[Serializable()]
	public class Quad: EntityProfessional {
		/// <summary>
		/// Normal used for lighting and export; set by UpdateNormal or the Normal setter and
		/// negated by FlipNormal.
		/// </summary>
		protected float[] normal;
		/// <summary>
		/// Allocates only vertices2D; vertices stays as the base class leaves it, so it has to be
		/// filled before UpdateNormal or the vertex getters run.
		/// </summary>
		public Quad() {
			vertices2D = new float[4,2];
		}
		/// <summary>
		/// Uses corners 0, 1 and 2 only, so corner 3 is taken to lie in their plane; the order of
		/// those three decides which way the normal points.
		/// </summary>
		protected void UpdateNormal() {
			normal = Vector.Normal(
				new float[]{vertices[0,0], vertices[0,1], vertices[0,2]},
				new float[]{vertices[1,0], vertices[1,1], vertices[1,2]},
				new float[]{vertices[2,0], vertices[2,1], vertices[2,2]});
			Vector.Normalize(ref normal);
		}
		/// <summary>
		/// Each getter returns a new three-element array, so changing it does not move the corner.
		/// </summary>
		public float[] Vertex1 {get {return new float[]{vertices[0,0], vertices[0,1], vertices[0,2]};}}
		public float[] Vertex2 {get {return new float[]{vertices[1,0], vertices[1,1], vertices[1,2]};}}
		public float[] Vertex3 {get {return new float[]{vertices[2,0], vertices[2,1], vertices[2,2]};}}
		public float[] Vertex4 {get {return new float[]{vertices[3,0], vertices[3,1], vertices[3,2]};}}
		[System.ComponentModel.Browsable(false)]
		public float[] Normal {get {return normal;} set {normal=value;} }
		[System.ComponentModel.Category("Mass")]
		public float Area { get {
			return
				Triangle.Area3D(vertices[0,0], vertices[0,1], vertices[0,2], vertices[1,0], vertices[1,1], vertices[1,2], vertices[2,0], vertices[2,1], vertices[2,2])+
				Triangle.Area3D(vertices[0,0], vertices[0,1], vertices[0,2], vertices[2,0], vertices[2,1], vertices[2,2], vertices[3,0], vertices[3,1], vertices[3,2]);
		}}
		[System.ComponentModel.Category("Mass")]
		public float Volume { get {
			return
				Triangle.VolumeUnder(vertices[0,0], vertices[0,1], vertices[0,2], vertices[1,0], vertices[1,1], vertices[1,2], vertices[2,0], vertices[2,1], vertices[2,2])+
				Triangle.VolumeUnder(vertices[0,0], vertices[0,1], vertices[0,2], vertices[2,0], vertices[2,1], vertices[2,2], vertices[3,0], vertices[3,1], vertices[3,2]);
		}}
		/// <summary>
		/// Corners are given in drawing order; UpdateNormal runs last because it reads the filled
		/// array.
		/// </summary>
		public Quad(float p1x, float p1y, float p1z, float p2x, float p2y, float p2z, float p3x, float p3y, float p3z, float p4x, float p4y, float p4z, Color color) : base(color) {
			vertices = new float[4,3];
			vertices2D = new float[4,2];
			vertices[0,0] = p1x; vertices[0,1] = p1y; vertices[0,2] = p1z;
			vertices[1,0] = p2x; vertices[1,1] = p2y; vertices[1,2] = p2z;
			vertices[2,0] = p3x; vertices[2,1] = p3y; vertices[2,2] = p3z;
			vertices[3,0] = p4x; vertices[3,1] = p4y; vertices[3,2] = p4z;
			UpdateNormal();
		}
		public Quad(float[] p1, float[] p2, float[] p3, float[] p4, Color color) : base(color) {
			vertices = new float[4,3];
			vertices2D = new float[4,2];
			vertices[0,0] = p1[0]; vertices[0,1] = p1[1]; vertices[0,2] = p1[2];
			vertices[1,0] = p2[0]; vertices[1,1] = p2[1]; vertices[1,2] = p2[2];
			vertices[2,0] = p3[0]; vertices[2,1] = p3[1]; vertices[2,2] = p3[2];
			vertices[3,0] = p4[0]; vertices[3,1] = p4[1]; vertices[3,2] = p4[2];
			UpdateNormal();
		}
		/// <summary>
		/// Like the array overload, but also sets the edge color used by DrawEdges and
		/// DrawEdgesList; each point array needs at least three elements.
		/// </summary>
		public Quad(float[] p1, float[] p2, float[] p3, float[] p4, Color color, Color colorEdges) : base(color) {
			this.colorEdges = colorEdges;
			vertices = new float[4,3];
			vertices2D = new float[4,2];
			vertices[0,0] = p1[0]; vertices[0,1] = p1[1]; vertices[0,2] = p1[2];
			vertices[1,0] = p2[0]; vertices[1,1] = p2[1]; vertices[1,2] = p2[2];
			vertices[2,0] = p3[0]; vertices[2,1] = p3[1]; vertices[2,2] = p3[2];
			vertices[3,0] = p4[0]; vertices[3,1] = p4[1]; vertices[3,2] = p4[2];
			UpdateNormal();
		}
		/// <summary>
		/// Sends one normal before all four corners, so the face is shaded flat.
		/// </summary>
		public override void Draw() {
			SetOpenGLColor();
			gl.Begin(gl.QUADS);
				gl.Normal3fv(normal);
				gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);	gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
				gl.Vertex3f(vertices[2,0],vertices[2,1],vertices[2,2]);	gl.Vertex3f(vertices[3,0],vertices[3,1],vertices[3,2]);
			gl.End();
		}
		/// <summary>
		/// Emits the same normal and corners as Draw but without gl.Begin and gl.End, so the caller
		/// must issue those around it; many faces can then share one batch.
		/// </summary>
		public override void DrawList() {
			SetOpenGLColor();
			gl.Normal3fv(normal);
			gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
			gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
			gl.Vertex3f(vertices[2,0],vertices[2,1],vertices[2,2]);	
			gl.Vertex3f(vertices[3,0],vertices[3,1],vertices[3,2]);
		}
		public override void DrawWithoutColor() {
			gl.Begin(gl.QUADS);
			gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);	gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
			gl.Vertex3f(vertices[2,0],vertices[2,1],vertices[2,2]);	gl.Vertex3f(vertices[3,0],vertices[3,1],vertices[3,2]);
			gl.End();
		}
		/// <summary>
		/// Issues the same QUADS primitive as Draw in the edge color, so whether only the outline
		/// shows depends on the GL polygon mode current when it runs.
		/// </summary>
		public override void DrawEdges() {
			gl.Color3ub(colorEdges.R, colorEdges.G, colorEdges.B);
			gl.Begin(gl.QUADS);
			gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);	gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
			gl.Vertex3f(vertices[2,0],vertices[2,1],vertices[2,2]);	gl.Vertex3f(vertices[3,0],vertices[3,1],vertices[3,2]);
			gl.End();
		}
		public override void DrawEdgesList() {
			gl.Color3ub(colorEdges.R, colorEdges.G, colorEdges.B);
			gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
			gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
			gl.Vertex3f(vertices[2,0],vertices[2,1],vertices[2,2]);
			gl.Vertex3f(vertices[3,0],vertices[3,1],vertices[3,2]);
		}
		public override void DrawWireframe() {
			SetOpenGLColor();
			gl.Begin(gl.QUADS);
			gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);	gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
			gl.Vertex3f(vertices[2,0],vertices[2,1],vertices[2,2]);	gl.Vertex3f(vertices[3,0],vertices[3,1],vertices[3,2]);
			gl.End();
		}
		public override void DrawForShadow() {
			gl.Begin(gl.QUADS);
			gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);	gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
			gl.Vertex3f(vertices[2,0],vertices[2,1],vertices[2,2]);	gl.Vertex3f(vertices[3,0],vertices[3,1],vertices[3,2]);
			gl.End();
		}
		/// <summary>
		/// Emits two points, corner 0 and corner 0 offset by the normal, as one segment for a line
		/// batch the caller opens.
		/// </summary>
		public override void DrawNormals() {
			gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
			gl.Vertex3f(vertices[0,0] + normal[0], vertices[0,1] + normal[1], vertices[0,2] + normal[2]);
		}
		/// <summary>
		/// Swapping corners 1 and 3 turns the order 0,1,2,3 into 0,3,2,1. This reverses the winding
		/// to match the negated normal and keeps the 0–2 diagonal.
		/// </summary>
		public override void FlipNormal() {
			normal[0] = -normal[0];
			normal[1] = -normal[1];
			normal[2] = -normal[2];
			float tempx, tempy, tempz;
			tempx = vertices[1,0];
			tempy = vertices[1,1];
			tempz = vertices[1,2];
			vertices[1,0] = vertices[3,0];
			vertices[1,1] = vertices[3,1];
			vertices[1,2] = vertices[3,2];
			vertices[3,0] = tempx;
			vertices[3,1] = tempy;
			vertices[3,2] = tempz;
		}
		public override void DrawForSelection(Color indexMappedColor) {
			gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
			gl.Begin(gl.QUADS);
			gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);	gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
			gl.Vertex3f(vertices[2,0],vertices[2,1],vertices[2,2]);	gl.Vertex3f(vertices[3,0],vertices[3,1],vertices[3,2]);
			gl.End();
		}
		/// <summary>
		/// Passes only the corners and fill color; the copy's normal is recomputed from the
		/// corners.
		/// </summary>
		public override EntityStandard Duplicate() {
			return new Quad(vertices[0,0],vertices[0,1],vertices[0,2],vertices[1,0],vertices[1,1],vertices[1,2],vertices[2,0],vertices[2,1],vertices[2,2],vertices[3,0],vertices[3,1],vertices[3,2], color);
		}
		/// <summary>
		/// Exports the face as two boundary lines, 0→1 and 3→2, both running from the 0–3 side to
		/// the 1–2 side so the ruled surface between them does not twist. index advances as IDs are
		/// assigned; the lines get theirs first because the surface is built from their EntityID
		/// values.
		/// </summary>
		public override void AddIgesEntities(ArrayList igesEntities, ref int index) {
			// a ruled surface
			Iges.Line line1 = new Iges.Line(
				vertices[0,0],vertices[0,1],vertices[0,2],
				vertices[1,0],vertices[1,1],vertices[1,2],"01010000"
				);
			line1.AssignID(ref index);
			line1.AddToTheList(igesEntities);

			Iges.Line line2 = new Iges.Line(
				vertices[3,0],vertices[3,1],vertices[3,2],
				vertices[2,0],vertices[2,1],vertices[2,2],"01010000"
				);
			line2.AssignID(ref index);
			line2.AddToTheList(igesEntities);

			RuledSurface ruledSurface = new RuledSurface(line1.EntityID,line2.EntityID,0, color);
			ruledSurface.CreateChildren(ref index);
			ruledSurface.AssignID(ref index);
			ruledSurface.AddToTheList(igesEntities);
		}
		/// <summary>
		/// Matches the two facets that WriteBinarySTL writes for each quad.
		/// </summary>
		public override int NumberOfTriangles() {
			return 2;
		}
		public override void WriteBinarySTL(BinaryWriter bw) {
			// Normalizes a local copy so the stored normal is not changed.
			float[] normal = new float[3];
			this.normal.CopyTo(normal, 0);
			Vector.Normalize(ref normal);
			bw.Write(normal[0]);
			bw.Write(normal[1]);
			bw.Write(normal[2]);
			bw.Write(vertices[0,0]);
			bw.Write(vertices[0,1]);
			bw.Write(vertices[0,2]);
			bw.Write(vertices[1,0]);
			bw.Write(vertices[1,1]);
			bw.Write(vertices[1,2]);
			bw.Write(vertices[2,0]);
			bw.Write(vertices[2,1]);
			bw.Write(vertices[2,2]);
			short attribute = 0;
			// Packs the fill color into the facet's 16-bit attribute at 5 bits per channel: R in
			// bits 0–4, G in 5–9, B in 10–14. For color (255, 128, 0), R is 255*31/255 = 31, G is
			// 128*31/255 = 15 by integer division, and B is 0, giving (15<<5)+31 = 511.
			attribute = (short)(((color.B * 31 / 255) << 10) + ((color.G * 31 / 255) << 5) + color.R * 31 / 255);
			bw.Write(attribute);
			// The second facet repeats the normal and attribute for triangle 0, 2, 3.
			bw.Write(normal[0]);
			bw.Write(normal[1]);
			bw.Write(normal[2]);
			bw.Write(vertices[0,0]);
			bw.Write(vertices[0,1]);
			bw.Write(vertices[0,2]);
			bw.Write(vertices[2,0]);
			bw.Write(vertices[2,1]);
			bw.Write(vertices[2,2]);
			bw.Write(vertices[3,0]);
			bw.Write(vertices[3,1]);
			bw.Write(vertices[3,2]);
			bw.Write(attribute);
		}
		/// <summary>
		/// Writes one 3DFACE with the four corners in stored order and the fill color.
		/// </summary>
		public override void WriteDXF(Dxf dxf, TextWriter tw) {
			dxf.Write3DFACE(
				new float[]{vertices[0,0], vertices[0,1], vertices[0,2]},
				new float[]{vertices[1,0], vertices[1,1], vertices[1,2]},
				new float[]{vertices[2,0], vertices[2,1], vertices[2,2]},
				new float[]{vertices[3,0], vertices[3,1], vertices[3,2]}, color, tw);
		}
	}
}
