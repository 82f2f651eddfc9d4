/*
 * Builds the 3D vertex list of a stiffener section running from vec0 to vec1 and draws it with
 * OpenGL. The constructor lays the section out in a local frame: x runs along the member's length,
 * the web rises hsw in y, and the flanges extend in z. It then rotates and translates every vertex
 * into place, and computes the web normal from the finished vertices. Draw methods pick a form by
 * drawing_mode: mode 0 draws the base edge as a line, and mode 1 draws the vertices as quads.
 */
using System;
using System.Drawing;

using System.Xml.Serialization;

using OpenGL;
using openglFramework.Geometry;

namespace openglFramework.Standard
{
	/// <summary>
	/// Entidade para elementos atiflharedos
	/// </summary>
	[Serializable()]
	public class entStiffener:EntityProfessional
	{
		/// <summary>
		/// These values equal OpenGL's GL_LINES and GL_QUADS constants.
		/// </summary>
		private const int GL_LINES = 1;
		private const int GL_QUADS = 7;

		/// <summary>
		/// points is the vertex count, which is four per quad face. weight is the line width used
		/// in projection mode.
		/// </summary>
		protected int	   points;
		protected float    weight;
		protected float    shape;
		protected float[]  normal;

		/// <summary>
		/// angle is in degrees and turns the section about its own length axis. hsw sets web
		/// height, and bsf sets flange width. For shape 'c', hsw is the tube diameter.
		/// </summary>
		public entStiffener(float[] vec0,float[] vec1, float[] direction,float angle,float hsw,float tsw,float bsf,float tsf,char shape, Color color,float weight):base(color)
		{
			this.weight=weight;
			this.shape=shape;
			// Converts degrees to radians; for example, 90 becomes about 1.5708.
			angle=angle*(float)Math.PI/180.0f;
			// Each quad face takes four vertices: l and t have two faces, b three, c eight, r
			// four. Other characters keep only the web, one face of four.
			switch(shape)
			{
				case 'l': points=8;	break;
				case 't': points=8;	break;
				case 'b': points=12; break;
				case 'c': points=32; break;
				case 'r': points=16; break;
				//Unused
				case 's':
				default: points=4;	break;
			}
			vertices=new float[points,3];
			vertices2D=new float[points,2];

			int		i,pn;
			float	aux;

			float	dx;
			float	dy;
			float	dz;
			float	ax;
			float[] aux1=new float[3];
			float[] aux2=new float[3];
			dx=vec1[0]-vec0[0];
			dy=vec1[1]-vec0[1];
			dz=vec1[2]-vec0[2];
			// If vec0 equals vec1, length is 0 and every face collapses onto the start point.
			float length=(float)Math.Sqrt((double)(dx*dx+dy*dy+dz*dz));

			// The web face is always vertices 0–3, a length-by-hsw rectangle in the z = 0 plane
			// starting at the origin.
			vertices[0,0]=0;				vertices[0,1]=0;				vertices[0,2]=0;
			vertices[1,0]=length;			vertices[1,1]=0;				vertices[1,2]=0;
			vertices[2,0]=vertices[1,0];	vertices[2,1]=vertices[1,1]+hsw;vertices[2,2]=vertices[1,2];
			vertices[3,0]=vertices[0,0];	vertices[3,1]=vertices[0,1]+hsw;vertices[3,2]=vertices[0,2];

			switch(shape)
			{
				// The flange rises from the web's top edge and extends bsf in +z only.
				case 'l':
					vertices[4,0]=vertices[2,0];	vertices[4,1]=vertices[2,1];	vertices[4,2]=vertices[2,2];
					vertices[5,0]=vertices[3,0];	vertices[5,1]=vertices[3,1];	vertices[5,2]=vertices[3,2];
					vertices[6,0]=vertices[5,0];	vertices[6,1]=vertices[5,1];	vertices[6,2]=vertices[5,2]+bsf;
					vertices[7,0]=vertices[4,0];	vertices[7,1]=vertices[4,1];	vertices[7,2]=vertices[4,2]+bsf;
					break;
				// The flange is centred on the web top, from -bsf/2 to +bsf/2 in z.
				case 't':
					vertices[4,0]=vertices[2,0];	vertices[4,1]=vertices[2,1];	vertices[4,2]=vertices[2,2]-bsf/2.0f;
					vertices[5,0]=vertices[3,0];	vertices[5,1]=vertices[3,1];	vertices[5,2]=vertices[3,2]-bsf/2.0f;
					vertices[6,0]=vertices[3,0];	vertices[6,1]=vertices[3,1];	vertices[6,2]=vertices[3,2]+bsf/2.0f;
					vertices[7,0]=vertices[2,0];	vertices[7,1]=vertices[2,1];	vertices[7,2]=vertices[2,2]+bsf/2.0f;
					break;
				// A second face extends 0.2*hsw in z from the web top. A third face runs down
				// 0.2*hsw in y from that face's far edge.
				case 'b':
					vertices[4,0]=vertices[2,0];	vertices[4,1]=vertices[2,1];	vertices[4,2]=vertices[2,2];
					vertices[5,0]=vertices[3,0];	vertices[5,1]=vertices[3,1];	vertices[5,2]=vertices[3,2];
					vertices[6,0]=vertices[5,0];	vertices[6,1]=vertices[5,1];	vertices[6,2]=vertices[5,2]+0.2f*hsw;
					vertices[7,0]=vertices[4,0];	vertices[7,1]=vertices[4,1];	vertices[7,2]=vertices[4,2]+0.2f*hsw;
					vertices[8,0]=vertices[6,0];	vertices[8,1]=vertices[6,1];	vertices[8,2]=vertices[6,2];
					vertices[9,0]=vertices[7,0];	vertices[9,1]=vertices[7,1];	vertices[9,2]=vertices[7,2];
					vertices[10,0]=vertices[2,0];	vertices[10,1]=vertices[2,1]-0.2f*hsw;	vertices[10,2]=vertices[2,2];
					vertices[11,0]=vertices[3,0];	vertices[11,1]=vertices[3,1]-0.2f*hsw;	vertices[11,2]=vertices[3,2];
					break;
				// Eight 45° sectors, each one quad, approximate a tube of radius hsw/2. For pn =
				// 0, the quad spans angles 0° to 45°, so it starts at (0, hsw/2, 0) and (length,
				// hsw/2, 0).
				case 'c':
					i=0;
					aux=(float)Math.PI/4.0f;
					pn=0;
					for(;pn<8;pn++)
					{
						vertices[i,0]=0;
						vertices[i,1]=(float)Math.Cos(pn*aux)*hsw/2.0f;
						vertices[i,2]=(float)Math.Sin(pn*aux)*hsw/2.0f;
						i++;
						vertices[i,0]=length;
						vertices[i,1]=(float)Math.Cos(pn*aux)*hsw/2.0f;
						vertices[i,2]=(float)Math.Sin(pn*aux)*hsw/2.0f;
						i++;
						vertices[i,0]=length;
						vertices[i,1]=(float)Math.Cos((pn+1)*aux)*hsw/2.0f;
						vertices[i,2]=(float)Math.Sin((pn+1)*aux)*hsw/2.0f;
						i++;
						vertices[i,0]=0;
						vertices[i,1]=(float)Math.Cos((pn+1)*aux)*hsw/2.0f;
						vertices[i,2]=(float)Math.Sin((pn+1)*aux)*hsw/2.0f;
						i++;
					}
					break;
				// The four faces close a box: web, top (+bsf in z), the web copied bsf along z,
				// and the top shifted down hsw.
				case 'r':
					vertices[4,0]=vertices[2,0];	vertices[4,1]=vertices[2,1];	vertices[4,2]=vertices[2,2];
					vertices[5,0]=vertices[3,0];	vertices[5,1]=vertices[3,1];	vertices[5,2]=vertices[3,2];
					vertices[6,0]=vertices[5,0];	vertices[6,1]=vertices[5,1];	vertices[6,2]=vertices[5,2]+bsf;
					vertices[7,0]=vertices[4,0];	vertices[7,1]=vertices[4,1];	vertices[7,2]=vertices[4,2]+bsf;
					for(i=0;i<4;i++)
					{
						vertices[i+8,0]=vertices[i,0];	vertices[i+8,1]=vertices[i,1];	vertices[i+8,2]=vertices[i,2]+bsf;
					}
					for(i=0;i<4;i++)
					{
						vertices[i+12,0]=vertices[i+4,0];	vertices[i+12,1]=vertices[i+4,1]-hsw;	vertices[i+12,2]=vertices[i+4,2]+0.0f;
					}
					break;
				//Unused
				case 's':
					break;
			}
			EulerTransformation e;
			aux1[0]=vec0[0];
			aux1[1]=vec0[1];
			aux1[2]=vec0[2];
			aux2[0]=vec1[0];
			aux2[1]=vec1[1];
			aux2[2]=vec1[2];
			e=new EulerTransformation(direction,new float[3]{0,1,0});
			e.Rotate(ref aux1[0],ref aux1[1],ref aux1[2]);
			e.Rotate(ref aux2[0],ref aux2[1],ref aux2[2]);
			// ax is the segment's heading in the x–z plane, found after both endpoints pass
			// through the transformation built from direction and the y axis.
			ax=(float)Math.Atan2(aux2[2]-aux1[2],aux2[0]-aux1[0]);

			EulerTransformation rotateAngle=new EulerTransformation(new float[3]{1,0,0},angle);
			EulerTransformation rotateAxis=new EulerTransformation(new float[3]{0,1,0},-ax);
			EulerTransformation rotateDirection=new EulerTransformation(new float[3]{0,1,0},direction);
			// Order matters. Turning about x first rolls the section about its length axis while
			// it still lies along x. The -ax turn then aims it, and the last step applies
			// direction and moves the origin to vec0.
			for(i=0;i<points;i++)
			{
				rotateAngle.Rotate(ref vertices[i,0],ref vertices[i,1],ref vertices[i,2]);
				rotateAxis.Rotate(ref vertices[i,0],ref vertices[i,1],ref vertices[i,2]);
				rotateDirection.RotateAndTranslate(ref vertices[i,0],ref vertices[i,1],ref vertices[i,2],vec0);
			}
			// This must follow the transformation so that the normal describes the placed web, not
			// the local one.
			UpdateNormal();
			this.color=color;
		}

		#region	Normalize
		/// <summary>
		/// Vertices 0, 1 and 2 all lie on the web, so the normal is the web plane's unit normal.
		/// </summary>
		private void UpdateNormal()
		{
			normal=Vector.Normal(new float[3]{vertices[0,0],vertices[0,1],vertices[0,2]},new float[3]{vertices[1,0],vertices[1,1],vertices[1,2]},new float[3]{vertices[2,0],vertices[2,1],vertices[2,2]});
			Vector.Normalize(ref normal);
		}
		#endregion

		#region Draw

		public override void Draw()
		{
			SetOpenGLColor();
			switch(drawing_mode)
			{
				// Only the edge from vertex 0 to vertex 1 is drawn, which is the base edge
				// starting at vec0. Any drawing_mode other than 0 or 1 draws nothing.
				case 0: //Projection
					gl.LineWidth(weight);
					gl.Begin(GL_LINES);
					gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
					gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
					gl.End();
					break;
				// Each run of four consecutive vertices forms one quad, matching the four-per-face
				// layout set in the constructor.
				case 1: //3D
					gl.Begin(GL_QUADS);
							for(int i=0;i<points;i++)
							{
								gl.Vertex3f(vertices[i,0],vertices[i,1],vertices[i,2]);
							}
					gl.End();
					break;
			}
		}

		/// <summary>
		/// Matches Draw, but skips SetOpenGLColor, so whatever colour is current in OpenGL stays in
		/// effect.
		/// </summary>
		public override void DrawWithoutColor()
		{
			switch(drawing_mode)
			{
				case 0: //Projection
					gl.LineWidth(weight);
					gl.Begin(GL_LINES);
					gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
					gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
					gl.End();
					break;
				case 1: //3D
					gl.Begin(GL_QUADS);
							for(int i=0;i<points;i++)
							{
								gl.Vertex3f(vertices[i,0],vertices[i,1],vertices[i,2]);
							}
					gl.End();
					break;
			}
		}

		/// <summary>
		/// This uses colorEdges instead of the entity colour and draws only in 3D mode.
		/// </summary>
		public override void DrawEdges()
		{
			gl.Color3ub(colorEdges.R,colorEdges.G,colorEdges.B);
			switch(drawing_mode)
			{
				case 1: //3D
					gl.Begin(GL_QUADS);
					for(int i=0;i<points;i++)
					{
						gl.Vertex3f(vertices[i,0],vertices[i,1],vertices[i,2]);
					}
					gl.End();
					break;
			}
		}
		#endregion

	}
}
