using System;
using System.Drawing;
using System.Collections;
using OpenGL;
using openglFramework.Geometry;
using openglFramework.Iges;
using Transformation = openglFramework.Geometry.Transformation;

namespace openglFramework.Standard
{
	/// <summary>
	/// Creates a strake formed by 5 adjacent planes (a central one and four lateral ones).
	/// </summary>
	[Serializable()]
	public class entStrake : EntityProfessional
	{
		protected bool curved;
		protected int slices;
		protected int points;
		protected string type;
		protected float[] normal;
		protected float[,] normals;

		/// <summary>
		/// Basic constructor. It creates the entity from the four vertexes which determine it. Vertices coordinates must
		/// be given in counterclockwise sense.
		/// </summary>
		public entStrake(float[] p1, float[] p2, float[] p3, float[] p4, float radius, Color color, Color colorEdges):base(color)
		{
			this.colorEdges=colorEdges;
			// The sign of radius selects which side of the panel the arc bulges to; the magnitude
			// is used from here on.
			int sign = Math.Sign(radius);
			normal = Vector.Normal(p1, p2, p4);
			Vector.Normalize(ref normal);
			radius *= sign;
			float dist=(float)Math.Sqrt(Math.Pow(p1[0]-p2[0],2)+Math.Pow(p1[1]-p2[1],2)+Math.Pow(p1[2]-p2[2],2))*0.5f;
			//If the semiplanes are plane:
			if (radius<dist)	//Doesn't make sense, so curved is a plane
			{
				curved=false;
				points=4;
				vertices=new float[4,3];
				vertices2D=new float[4,2];
				normals=new float[4,3];
				vertices[0,0]=p1[0];
				vertices[0,1]=p1[1];
				vertices[0,2]=p1[2];
				normals[0,0]=normal[0];
				normals[0,1]=normal[1];
				normals[0,2]=normal[2];
				vertices[1,0]=p2[0];
				vertices[1,1]=p2[1];
				vertices[1,2]=p2[2];
				normals[1,0]=normal[0];
				normals[1,1]=normal[1];
				normals[1,2]=normal[2];
				vertices[2,0]=p3[0];
				vertices[2,1]=p3[1];
				vertices[2,2]=p3[2];
				normals[2,0]=normal[0];
				normals[2,1]=normal[1];
				normals[2,2]=normal[2];
				vertices[3,0]=p4[0];
				vertices[3,1]=p4[1];
				vertices[3,2]=p4[2];
				normals[3,0]=normal[0];
				normals[3,1]=normal[1];
				normals[3,2]=normal[2];

			}
			else	//Curved surface
			{
				curved=true;
				// Segment count grows with the chord-to-radius ratio and is always even and at
				// least 4, so the loop below can run j from -slices/2 to slices/2 symmetrically.
				// Example: dist=1, radius=2 gives floor(4)+2=6, times 2 = 12 slices.
				slices=((int)Math.Floor(8d*dist/radius)+2)*2;
				// Each of the slices+1 angular stations contributes two vertices, one on each
				// edge, which is the pairing QUAD_STRIP in Draw expects.
				points=(slices+1)*2;
				vertices=new float[points,3];
				vertices2D=new float[points,2];
				normals = new float[points, 3];
				
				//Calculates the coordinates of the center of the semicircle
				float h=(float)Math.Sqrt(radius*radius-dist*dist);
				// The centre lies on the panel normal through the chord midpoint, moved to the
				// side opposite the bulge given by sign.
				float[] desp={(p1[0]+p2[0])*0.5f - h*sign*normal[0],
							 (p1[1]+p2[1])*0.5f - h*sign*normal[1],
							 (p1[2]+p2[2])*0.5f - h*sign*normal[2]
							 };
				float sep=(float)Math.Sqrt(Math.Pow(p4[0]-p1[0],2)+Math.Pow(p4[1]-p1[1],2)+Math.Pow(p4[2]-p1[2],2));
				// Half the arc's opening angle is asin(dist/radius); spreading the full opening
				// over slices gives the step per station.
				double angle=Math.Asin((double)dist/radius)*2/slices;
				int i=0;
				// Stations are built around the local origin with Z as the p1-p4 extrusion
				// direction, before being moved into place by the transformation.
				for(int j=-slices/2; j<=slices/2; j++)
				{
					vertices[i,0]=(float)Math.Cos(j*angle)*radius;
					vertices[i,1]=(float)Math.Sin(j*angle)*radius;		//The points form the upper edge always have the same Z component
					vertices[i,2]=sep;
					i++;
					vertices[i,0]=(float)Math.Cos(j*angle)*radius;
					vertices[i,1]=(float)Math.Sin(j*angle)*radius;		//The points from the lower edge always have Z=0.0f
					vertices[i,2]=0;
					i++;
				}
				double ix=0, iy=0;
				// The panel orientation angles are taken from the four corners so the local arc
				// can be turned onto the original panel.
				PanelAngles(p1, p2, p3, p4, ref ix, ref iy);
				Transformation t=new Transformation(ix, iy, 90*sign, desp[0], desp[1], desp[2]);
				for(i=0;i<points;i++)
					t.Apply(ref vertices[i,0], ref vertices[i,1], ref vertices[i,2]);
				// Odd and even entries are the two edge copies of one station, so they share the
				// radial normal; the normal is built from the odd entry and copied to the one
				// before it.
				for(i=1;i<points;i+=2)
				{
					// The normal is the radial offset from the arc centre and is not normalized
					// here, so its length equals the radius.
					normals[i,0]=vertices[i, 0]-desp[0];
					normals[i,1]=vertices[i, 1]-desp[1];
					normals[i,2]=vertices[i, 2]-desp[2];								
					normals[i-1, 0] = normals[i, 0];
					normals[i-1, 1] = normals[i, 1];
					normals[i-1, 2] = normals[i, 2];
				}
			}
		}

		/// <summary>
		/// Alternative constructor. It creates a strake formed by adjacent panels of the specified height and transition.
		/// </summary>
		public entStrake(float[] p1, float[] p2, float[] p3, float[] p4, float height, float transition, Color color, Color colorEdges):base(color)
		{
			this.colorEdges=colorEdges;
			curved=false;
			normal = Vector.Normal(p1, p2, p4);
			Vector.Normalize(ref normal);
			//Some basic calculations
			float sep=(float)Math.Sqrt(Math.Pow(p4[0]-p1[0],2)+Math.Pow(p4[1]-p1[1],2)+Math.Pow(p4[2]-p1[2],2));
			float advance=(float)Math.Sqrt(Math.Pow(p2[0]-p1[0],2)+Math.Pow(p2[1]-p1[1],2)+Math.Pow(p2[2]-p1[2],2));
			//Points are created:
			points=16;
			vertices=new float[points,3];
			vertices2D=new float[points,2];
			normals = new float[points, 3];
			vertices[0,0]=p1[0];
			vertices[0,1]=p1[1];
			vertices[0,2]=p1[2];
			normals[0,0]=normal[0];
			normals[0,1]=normal[1];
			normals[0,2]=normal[2];
			vertices[1,0]=p2[0];
			vertices[1,1]=p2[1];
			vertices[1,2]=p2[2];
			normals[1,0]=normal[0];
			normals[1,1]=normal[1];
			normals[1,2]=normal[2];
			vertices[2,0]=p3[0];
			vertices[2,1]=p3[1];
			vertices[2,2]=p3[2];
			normals[2,0]=normal[0];
			normals[2,1]=normal[1];
			normals[2,2]=normal[2];
			vertices[3,0]=p4[0];
			vertices[3,1]=p4[1];
			vertices[3,2]=p4[2];
			normals[3,0]=normal[0];
			normals[3,1]=normal[1];
			normals[3,2]=normal[2];

			// The transition width is split in thirds; one third becomes the horizontal run of
			// each sloped side.
			float dist=transition*0.333333f;
			// Length of a sloped side, used to turn the run and rise into a unit normal (sen,
			// cos).
			float dis=(float)Math.Sqrt(dist*dist + height*height);
			float sen=height/dis;
			float cos=dist/dis;
			// The first four entries hold the original corners; the stepped profile is appended
			// after them starting at index 4.
			int cont=3;
			
			cont++;			//4
			// The profile is laid out centred on the origin, with X along p1-p2, Y as height and Z
			// along p1-p4, and each quad is written as four consecutive vertices for QUADS.
			vertices[cont,0]=-advance*0.5f + dist;
			vertices[cont,1] = 0;	//Lower rectangle
			vertices[cont,2]=-sep*0.5f;
			normals[cont,0] = -sen;
			normals[cont,1] = cos;
			normals[cont,2] = 0;	
			cont++;			//5
			vertices[cont,0]=vertices[cont-1,0];
			vertices[cont,1]=vertices[cont-1,1];
			vertices[cont,2]=sep*0.5f;
			normals[cont,0] = normals[cont-1,0];
			normals[cont,1] = normals[cont-1,1];
			normals[cont,2] = normals[cont-1,2];
			cont++;			//6
			vertices[cont,0]=-advance*0.5f + dist*2;	//Upper rectangle
			vertices[cont,1] = height;
			vertices[cont,2]=sep*0.5f;
			normals[cont,0] = -sen;
			normals[cont,1] = cos;
			normals[cont,2] = 0;	
			cont++;			//7
			vertices[cont,0]=vertices[cont-1,0];
			vertices[cont,1]=vertices[cont-1,1];
			vertices[cont,2]=-sep*0.5f;
			normals[cont,0] = normals[cont-1,0];
			normals[cont,1] = normals[cont-1,1];
			normals[cont,2] = normals[cont-1,2];

			cont++;			//8
			vertices[cont,0]=-advance*0.5f + dist*2;
			vertices[cont,1] = height;	//Third rectangle
			vertices[cont,2]=-sep*0.5f;
			normals[cont,0] = 0;
			normals[cont,1] = 1;
			normals[cont,2] = 0;	
			cont++;			//9
			vertices[cont,0]=vertices[cont-1,0];
			vertices[cont,1]=vertices[cont-1,1];
			vertices[cont,2]=sep*0.5f;
			normals[cont,0] = normals[cont-1,0];
			normals[cont,1] = normals[cont-1,1];
			normals[cont,2] = normals[cont-1,2];

			cont++;			//10
			vertices[cont,0]=advance*0.5f - dist*2;
			vertices[cont,1] = height;	//Fourth rectangle
			vertices[cont,2]=sep*0.5f;
			normals[cont,0] = 0;
			normals[cont,1] = 1;
			normals[cont,2] = 0;	
			cont++;			//11
			vertices[cont,0]=vertices[cont-1,0];
			vertices[cont,1]=vertices[cont-1,1];
			vertices[cont,2]=-sep*0.5f;
			normals[cont,0] = normals[cont-1,0];
			normals[cont,1] = normals[cont-1,1];
			normals[cont,2] = normals[cont-1,2];
			cont++;			//12
			vertices[cont,0]=advance*0.5f - dist*2;
			vertices[cont,1] = height;	//Fifth rectangle
			vertices[cont,2]=-sep*0.5f;
			normals[cont,0] = sen;
			normals[cont,1] = cos;
			normals[cont,2] = 0;	
			cont++;			//13
			vertices[cont,0]=vertices[cont-1,0];
			vertices[cont,1]=vertices[cont-1,1];
			vertices[cont,2]=sep*0.5f;
			normals[cont,0] = normals[cont-1,0];
			normals[cont,1] = normals[cont-1,1];
			normals[cont,2] = normals[cont-1,2];

			cont++;			//14
			vertices[cont,0]=advance*0.5f - dist;
			vertices[cont,1] = 0;	//Sixth rectangle
			vertices[cont,2]=sep*0.5f;
			normals[cont,0] = sen;
			normals[cont,1] = cos;
			normals[cont,2] = 0;	
			cont++;			//15
			vertices[cont,0]=vertices[cont-1,0];
			vertices[cont,1]=vertices[cont-1,1];
			vertices[cont,2]=-sep*0.5f;
			normals[cont,0] = normals[cont-1,0];
			normals[cont,1] = normals[cont-1,1];
			normals[cont,2] = normals[cont-1,2];



			#region Rotation of the points
			//Variables initialization
			float[] vertex12={p1[0], p1[1], p1[2]};
			float[] vertex22 = { p2[0], p2[1], p2[2] };
			// Rotating p1 and p2 into a frame where the normal is +Y lets their direction in the
			// XZ plane be read as one angle.
			EulerTransformation eul=new EulerTransformation(normal, new float[] {0, 1, 0});
			eul.Rotate(ref vertex12[0], ref vertex12[1], ref vertex12[2]);
			eul.Rotate(ref vertex22[0], ref vertex22[1], ref vertex22[2]);
			float angle=(float)Math.Atan2(vertex22[2]-vertex12[2], vertex22[0]-vertex12[0]);
			EulerTransformation e1=new EulerTransformation(new float[] {0, 1, 0}, -angle);	//To turn back
			EulerTransformation e2=new EulerTransformation(new float[] {0, 1, 0}, normal);	//To align
			//Rotation
			for(int i=4;i<points;i++)
			{
				e1.Rotate(ref vertices[i,0], ref vertices[i,1], ref vertices[i,2]);
				// Each profile point is turned, aligned to the panel normal and moved to the
				// centroid of the four corners.
				e2.RotateAndTranslate(ref vertices[i,0], ref vertices[i,1], ref vertices[i,2],
					new float[] {(p1[0]+p2[0]+p3[0]+p4[0])*0.25f,
					(p1[1]+p2[1]+p3[1]+p4[1])*0.25f,
					(p1[2]+p2[2]+p3[2]+p4[2])*0.25f});
				//The normals must also be rotated:
				e1.Rotate(ref normals[i,0], ref normals[i,1], ref normals[i,2]);
				e2.Rotate(ref normals[i,0], ref normals[i,1], ref normals[i,2]);
			}
			#endregion
		}
		/// <summary>
		/// Third constructor. It creates a strake with one or more steps with a rectangular façade and a specified angle in the transition. 
		/// Every step has a different orientation depending on the number of the step. To keep continuity on the normals, the normal
		/// of the first and the last triangles are oriented upwards.
		/// </summary>
		public entStrake(float[] p1, float[] p2, float[] p3, float[] p4, float height, int steps, float angle, Color color, Color colorEdges):base(color)
		{
			this.colorEdges=colorEdges;
			curved=false;
			normal = Vector.Normal(p1, p2, p4);
			Vector.Normalize(ref normal);
			float sep=(float)Math.Sqrt(Math.Pow(p4[0]-p1[0],2)+Math.Pow(p4[1]-p1[1],2)+Math.Pow(p4[2]-p1[2],2));
			float advance=(float)Math.Sqrt(Math.Pow(p2[0]-p1[0],2)+Math.Pow(p2[1]-p1[1],2)+Math.Pow(p2[2]-p1[2],2));
			//Number of steps can't be 0
			if(steps==0) steps=1;
			else if(steps<0) steps=-steps;
			//Number of points
			if(steps==1)
			{
				// One step writes the 16 shared points plus 12 final points and a 4-point tail, 32
				// in all; more steps write 16 per step plus 4 closing points. Example: steps=3
				// gives 3*16+4=52.
				points=(steps+1)*4*4;
			}
			else
			{
				points=steps*4*4 + 4;
			}

			//Method to create the surface
			vertices=new float[points,3];
			vertices2D=new float[points,2];
			normals = new float[points, 3];
			int cont=0;
			// Width along p1-p2 taken by each step.
			float dist=advance/steps;
			// Horizontal run of each sloped face for the given angle in radians; rec is the flat
			// width left on each side, halved because a step has a flat part before and after its
			// top.
			float inc=height*(float)Math.Tan(angle);
			// If 2*inc exceeds dist, rec becomes negative and the faces of a step overlap.
			float rec=(dist-inc*2)/2;

			float dis=(float)Math.Sqrt(inc*inc + height*height);
			float sen=height/dis;
			float cos=inc/dis;

			//Starting points
			vertices[cont,0]=-advance*0.5f;
			vertices[cont,1]=0;
			vertices[cont,2]=-sep*0.5f;
			normals[cont,0] = 0;
			normals[cont,1] = 1;
			normals[cont,2] = 0;
			cont++;
			vertices[cont,0]=vertices[cont-1,0];
			vertices[cont,1]=vertices[cont-1,1];
			vertices[cont,2]=sep*0.5f;
			normals[cont,0] = normals[cont-1,0];
			normals[cont,1] = normals[cont-1,1];
			normals[cont,2] = normals[cont-1,2];
			cont++;
			vertices[cont,0]=-advance*0.5f + rec*0.5f;
			vertices[cont,1]=0;
			vertices[cont,2]=sep*0.5f;
			normals[cont,0] = 0;
			normals[cont,1] = 1;
			normals[cont,2] = 0;
			cont++;
			vertices[cont,0]=vertices[cont-1,0];
			vertices[cont,1]=vertices[cont-1,1];
			vertices[cont,2]=-sep*0.5f;
			normals[cont,0] = normals[cont-1,0];
			normals[cont,1] = normals[cont-1,1];
			normals[cont,2] = normals[cont-1,2];

			cont++;
			vertices[cont,0]=-advance*0.5f + rec*0.5f;
			vertices[cont,1]=0;
			vertices[cont,2]=-sep*0.5f;
			normals[cont,0] = -sen;
			normals[cont,1] = cos;
			normals[cont,2] = 0;
			cont++;
			vertices[cont,0]=vertices[cont-1,0];
			vertices[cont,1]=vertices[cont-1,1];
			vertices[cont,2]=sep*0.5f;
			normals[cont,0] = normals[cont-1,0];
			normals[cont,1] = normals[cont-1,1];
			normals[cont,2] = normals[cont-1,2];
			cont++;
			vertices[cont,0]=-advance*0.5f + rec*0.5f + inc;
			vertices[cont,1]=height;
			vertices[cont,2]=sep*0.5f;
			normals[cont,0] = -sen;
			normals[cont,1] = cos;
			normals[cont,2] = 0;
			cont++;
			vertices[cont,0]=vertices[cont-1,0];
			vertices[cont,1]=vertices[cont-1,1];
			vertices[cont,2]=-sep*0.5f;
			normals[cont,0] = normals[cont-1,0];
			normals[cont,1] = normals[cont-1,1];
			normals[cont,2] = normals[cont-1,2];

			cont++;
			vertices[cont,0]=-advance*0.5f + rec*0.5f + inc;
			vertices[cont,1]=height;
			vertices[cont,2]=-sep*0.5f;
			normals[cont,0] = 0;
			normals[cont,1] = 1;
			normals[cont,2] = 0;
			cont++;
			vertices[cont,0]=vertices[cont-1,0];
			vertices[cont,1]=vertices[cont-1,1];
			vertices[cont,2]=sep*0.5f;
			normals[cont,0] = normals[cont-1,0];
			normals[cont,1] = normals[cont-1,1];
			normals[cont,2] = normals[cont-1,2];

			cont++;
			vertices[cont,0]=-advance*0.5f + rec*1.5f + inc;
			vertices[cont,1]=height;
			vertices[cont,2]=sep*0.5f;
			normals[cont,0] = 0;
			normals[cont,1] = 1;
			normals[cont,2] = 0;
			cont++;
			vertices[cont,0]=vertices[cont-1,0];
			vertices[cont,1]=vertices[cont-1,1];
			vertices[cont,2]=-sep*0.5f;
			normals[cont,0] = normals[cont-1,0];
			normals[cont,1] = normals[cont-1,1];
			normals[cont,2] = normals[cont-1,2];
			cont++;
			vertices[cont,0]=-advance*0.5f + rec*1.5f + inc;
			vertices[cont,1]=height;
			vertices[cont,2]=-sep*0.5f;
			normals[cont,0] = sen;
			normals[cont,1] = cos;
			normals[cont,2] = 0;
			cont++;
			vertices[cont,0]=vertices[cont-1,0];
			vertices[cont,1]=vertices[cont-1,1];
			vertices[cont,2]=sep*0.5f;
			normals[cont,0] = normals[cont-1,0];
			normals[cont,1] = normals[cont-1,1];
			normals[cont,2] = normals[cont-1,2];

			cont++;
			vertices[cont,0]=-advance*0.5f + rec*1.5f + inc*2;
			vertices[cont,1]=0;
			vertices[cont,2]=sep*0.5f;
			normals[cont,0] = sen;
			normals[cont,1] = cos;
			normals[cont,2] = 0;
			cont++;
			vertices[cont,0]=vertices[cont-1,0];
			vertices[cont,1]=vertices[cont-1,1];
			vertices[cont,2]=-sep*0.5f;
			normals[cont,0] = normals[cont-1,0];
			normals[cont,1] = normals[cont-1,1];
			normals[cont,2] = normals[cont-1,2];

			cont++;
			vertices[cont,0]=-advance*0.5f + rec*1.5f + inc*2;
			vertices[cont,1]=0;
			vertices[cont,2]=-sep*0.5f;
			normals[cont,0] = 0;
			normals[cont,1] = 1;
			normals[cont,2] = 0;
			cont++;
			vertices[cont,0]=vertices[cont-1,0];
			vertices[cont,1]=vertices[cont-1,1];
			vertices[cont,2]=sep*0.5f;
			normals[cont,0] = normals[cont-1,0];
			normals[cont,1] = normals[cont-1,1];
			normals[cont,2] = normals[cont-1,2];

			cont++;
			// With more steps this flat runs a full rec to meet the next step, while a single step
			// ends after half a rec.
			if(steps>1) vertices[cont,0]=-advance*0.5f + rec*2.5f + inc*2;
			else vertices[cont,0]=-advance*0.5f + rec*2 + inc*2;
			vertices[cont,1]=0;
			vertices[cont,2]=sep*0.5f;
			normals[cont,0] = 0;
			normals[cont,1] = 1;
			normals[cont,2] = 0;
			cont++;
			vertices[cont,0]=vertices[cont-1,0];
			vertices[cont,1]=vertices[cont-1,1];
			vertices[cont,2]=-sep*0.5f;
			normals[cont,0] = normals[cont-1,0];
			normals[cont,1] = normals[cont-1,1];
			normals[cont,2] = normals[cont-1,2];

			//The points of the intermediate steps and of the last step are copied from the first one.
			for(int k=1;k<steps-1;k++)
			{
				for(int i=4;i<20;i++)
				{
					cont++;
					vertices[cont,0]=vertices[i,0]+(dist*k);
					vertices[cont,1]=vertices[i,1];
					vertices[cont,2]=vertices[i,2];
					normals[cont, 0] = normals[i, 0];
					normals[cont, 1] = normals[i, 1];
					normals[cont, 2] = normals[i, 2];
				}
			}
			// The last step reuses only entries 4 to 15, leaving out the trailing flat so the
			// closing quad can end it exactly at advance/2.
			for(int i=4;i<16;i++)
			{
				cont++;
				vertices[cont,0]=vertices[i,0]+(dist*(steps-1));
				vertices[cont,1]=vertices[i,1];
				vertices[cont,2]=vertices[i,2];
				normals[cont, 0] = normals[i, 0];
				normals[cont, 1] = normals[i, 1];
				normals[cont, 2] = normals[i, 2];
			}

			//Some more points depending on the number of steps. It depends on the number of steps.
			if(steps>1)
			{
				cont++;
				vertices[cont,0]=advance*0.5f;
				vertices[cont,1]=0;
				vertices[cont,2]=sep*0.5f;
				normals[cont,0] = 0;
				normals[cont,1] = 1;
				normals[cont,2] = 0;
				cont++;
				vertices[cont,0]=vertices[cont-1,0];
				vertices[cont,1]=vertices[cont-1,1];
				vertices[cont,2]=-sep*0.5f;
				normals[cont,0] = normals[cont-1,0];
				normals[cont,1] = normals[cont-1,1];
				normals[cont,2] = normals[cont-1,2];
				cont++;
				vertices[cont,0]=advance*0.5f - rec*0.5f;
				vertices[cont,1]=0;
				vertices[cont,2]=-sep*0.5f;
				normals[cont,0] = 0;
				normals[cont,1] = 1;
				normals[cont,2] = 0;
				cont++;
				vertices[cont,0]=vertices[cont-1,0];
				vertices[cont,1]=vertices[cont-1,1];
				vertices[cont,2]=sep*0.5f;
				normals[cont,0] = normals[cont-1,0];
				normals[cont,1] = normals[cont-1,1];
				normals[cont,2] = normals[cont-1,2];
			}
			#region Rotation of the points
			//Variables initialization
			float[] vertex12={p1[0], p1[1], p1[2]};
			float[] vertex22={p2[0], p2[1], p2[2]};
			EulerTransformation eul=new EulerTransformation(normal, new float[] {0, 1, 0});
			eul.Rotate(ref vertex12[0], ref vertex12[1], ref vertex12[2]);
			eul.Rotate(ref vertex22[0], ref vertex22[1], ref vertex22[2]);
			float angle2=(float)Math.Atan2(vertex22[2]-vertex12[2], vertex22[0]-vertex12[0]);
			EulerTransformation e1=new EulerTransformation(new float[] {0, 1, 0}, -angle2);	//To rotate
			EulerTransformation e2=new EulerTransformation(new float[] {0, 1, 0}, normal);	//To align
			//Rotation
			for(int i=0;i<points;i++)
			{
				e1.Rotate(ref vertices[i,0], ref vertices[i,1], ref vertices[i,2]);
				e2.RotateAndTranslate(ref vertices[i,0], ref vertices[i,1], ref vertices[i,2],
					new float[] {(p1[0]+p2[0]+p3[0]+p4[0])*0.25f,
					(p1[1]+p2[1]+p3[1]+p4[1])*0.25f,
					(p1[2]+p2[2]+p3[2]+p4[2])*0.25f});
				//The normals must also be rotated:
				e1.Rotate(ref normals[i,0], ref normals[i,1], ref normals[i,2]);
				e2.Rotate(ref normals[i,0], ref normals[i,1], ref normals[i,2]);
			}
			#endregion
		}
		/// <summary>
		/// Draws the entity
		/// </summary>
		public override void Draw()
		{
			SetOpenGLColor();
			// Flat and stepped panels are stored as separate groups of four, while curved panels
			// are stored as edge pairs; the primitive must match the layout.
			if(!curved)
			{
				//Here normals are considered
				gl.Begin(gl.QUADS);
				for(int i=0;i<points;i++)
				{
					gl.Normal3f(normals[i,0],normals[i,1], normals[i,2]);
					gl.Vertex3f(vertices[i,0], vertices[i,1], vertices[i,2]);
				}
				gl.End();
			}
			else
			{
				gl.Begin(gl.QUAD_STRIP);
				for(int i=0;i<points;i++)
				{
					gl.Normal3f(normals[i,0], normals[i,1], normals[i,2]);
					gl.Vertex3f(vertices[i,0], vertices[i,1], vertices[i,2]);
				}
				gl.End();
			}
		}

		/// <summary>
		/// Draws the entity without its own colors.
		/// </summary>
		public override void DrawWithoutColor()
		{
			if(!curved)
			{
				gl.Begin(gl.QUADS);
				for(int i=0;i<points;i++)
					gl.Vertex3f(vertices[i,0], vertices[i,1], vertices[i,2]);
				gl.End();
			}
			else
			{
				gl.Begin(gl.QUAD_STRIP);
				for(int i=0;i<points;i++)
					gl.Vertex3f(vertices[i,0], vertices[i,1], vertices[i,2]);
				gl.End();
			}
		}

		/// <summary>
		/// Draws edges of the surface.
		/// </summary>
		public override void DrawEdges()
		{
			gl.Color3ub(this.colorEdges.R, colorEdges.G, colorEdges.B);
			if(!curved)
			{
				gl.Begin(gl.QUADS);
				for(int i=0;i<points;i++)
					gl.Vertex3f(vertices[i,0], vertices[i,1], vertices[i,2]);
				gl.End();
			}
			else
			{
				// The outline runs along the even-index edge and comes back along the odd-index
				// one, closing the curved panel's border.
				gl.Begin(gl.LINE_LOOP);
				for(int i=0;i<points;i+=2)
					gl.Vertex3f(vertices[i,0], vertices[i,1], vertices[i,2]);
				for(int i=points-1;i>0;i-=2)
					gl.Vertex3f(vertices[i,0], vertices[i,1], vertices[i,2]);
				gl.End();
			}
		}

		/// <summary>
		/// Flips the normal of the entity. This means that the points position of some vertexes, in order to invert
		/// its orientation and thus the normal in the respective shape also.
		/// </summary>
		public override void FlipNormal()
		{
			// Only the first four vertices are swapped; the curved branch does nothing.
			if (!curved)
			{	//In the case of the central plane, just changing the last vertex to the 2nd position
				normal[0] = -normal[0];
				normal[1] = -normal[1];
				normal[2] = -normal[2];
				// Swapping vertices 1 and 3 reverses the winding of the first quad to match the
				// flipped normal.
				float a = vertices[1, 0], b = vertices[1, 1], c = vertices[1, 2];
				vertices[1, 0] = vertices[3, 0];
				vertices[1, 1] = vertices[3, 1];
				vertices[1, 2] = vertices[3, 2];
				vertices[3, 0] = a;
				vertices[3, 1] = b;
				vertices[3, 2] = c;
				for (int i = 0; i < points; i++)
				{
					normals[i, 0] = -normals[i, 0];
					normals[i, 1] = -normals[i, 1];
					normals[i, 2] = -normals[i, 2];
				}
			}
			else
			{
			}
		}

		/// <summary>
		/// Creates a new quad with the same vertices, normal, color of edges and color of faces.
		/// </summary>
		/// <returns>An exact duplicate of the quad.</returns>
		public override EntityStandard Duplicate()
		{
			// The duplicate is a plain Quad built from the first four vertices.
			return new Quad(vertices[0,0], vertices[0,1], vertices[0,2], vertices[1,0], vertices[1,1], vertices[1,2], 
				vertices[2,0], vertices[2,1], vertices[2,2], vertices[3,0], vertices[3,1], vertices[3,2], this.color);
		}

		/// <summary>
		/// Adds the entity to the list of entities of an specified model; this method is only used by Iges.
		/// </summary>
		public override void AddIgesEntities(ArrayList igesEntities, ref int index)
		{
			//A quad is a ruled surface defined by two lines.
			Iges.Line l1 = new Iges.Line(vertices[0,0], vertices[0,1], vertices[0,2], vertices[1,0], vertices[1,1], vertices[1,2], "01010000");
			l1.AssignID(ref index);
			l1.AddToTheList(igesEntities);

			Iges.Line l2 = new Iges.Line(vertices[3,0], vertices[3,1], vertices[3,2], vertices[2,0], vertices[2,1], vertices[2,2], "01010000");
			l2.AssignID(ref index);
			l2.AddToTheList(igesEntities);

			RuledSurface r = new RuledSurface(l1.EntityID, l2.EntityID, 0, this.color);
			r.CreateChildren(ref index);
			r.AssignID(ref index);
			r.AddToTheList(igesEntities);
		}

		/// <summary>
		/// Gets the number of the triangles which composes this entity when is fully triangulated.
		/// </summary>
		/// <returns>An integer representing the number of triangles of the entity</returns>
		public override int NumberOfTriangles()
		{
			// Matches the two facets written by WriteBinarySTL, which export only the first four
			// vertices.
			return 2;
		}

		/// <summary>
		/// Writes the triangle which composes the entity in little-endian binary format in the specified BinaryWriter.
		/// </summary>
		/// <param name="bw">The BinaryWriter class where the entity is supposed to be added.</param>
		public override void WriteBinarySTL(System.IO.BinaryWriter bw)
		{
			float[] normalTemp=new float[3];
			// A copy is normalized so the stored normal is left unchanged.
			normal.CopyTo(normalTemp, 0);
			Vector.Normalize(ref normalTemp);
			bw.Write(normalTemp[0]);
			bw.Write(normalTemp[1]);
			bw.Write(normalTemp[2]);				//Normal direction
			bw.Write(vertices[0,0]);
			bw.Write(vertices[0,1]);
			bw.Write(vertices[0,2]);				//Coordinates of the 1st vertex
			bw.Write(vertices[1,0]);
			bw.Write(vertices[1,1]);
			bw.Write(vertices[1,2]);				//Coordinates of the 2nd vertex
			bw.Write(vertices[2,0]);
			bw.Write(vertices[2,1]);
			bw.Write(vertices[2,2]);				//Coordinates of the 3rd vertex
			short color= 0;
			// Each channel is scaled from 0-255 down to 0-31. Example: R=255, G=128, B=0 gives R
			// 31, G 15, B 0, so the value is (15<<5)+31=511.
			color+= (short)((this.color.B*31/255)<<10);
			color+= (short)((this.color.G*31/255)<<5);
			color+= (short)(this.color.R*31/255);
			bw.Write(color);		//16 bits of attribute data: 6 unused bits, and then 5 bits for each color

			// The second facet splits the quad along the 0-2 diagonal and keeps the same winding.
			bw.Write(normalTemp[0]);
			bw.Write(normalTemp[1]);
			bw.Write(normalTemp[2]);				//Normal direction
			bw.Write(vertices[0,0]);
			bw.Write(vertices[0,1]);
			bw.Write(vertices[0,2]);				//Coordinates of the 1st vertex
			bw.Write(vertices[2,0]);
			bw.Write(vertices[2,1]);
			bw.Write(vertices[2,2]);				//Coordinates of the 3rd vertex
			bw.Write(vertices[3,0]);
			bw.Write(vertices[3,1]);
			bw.Write(vertices[3,2]);				//Coordinates of the 4th vertex
			bw.Write(color);
		}

		/// <summary>
		/// Writes the entity in a DXF file.
		/// </summary>
		public override void WriteDXF(Dxf dxf, System.IO.TextWriter tw)
		{
			dxf.Write3DFACE(new float[] {vertices[0,0], vertices[0,1], vertices[0,2]},
				new float[] {vertices[1,0], vertices[1,1], vertices[1,2]},
				new float[] {vertices[2,0], vertices[2,1], vertices[2,2]},
				new float[] {vertices[3,0], vertices[3,1], vertices[3,2]},
				this.color, tw);
		}
	}
}
