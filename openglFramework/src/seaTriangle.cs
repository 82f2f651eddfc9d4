/*
 * Builds one triangle from three corners, computes its unit face normal once at construction, and
 * draws it in immediate-mode OpenGL with per-corner normals, colours and texture coordinates. The
 * face normal comes from Vector.Normal on the corners in the given order, so swapping two corners
 * flips its direction.
 */
using System;
using System.Windows.Forms;

using OpenGL;

using openglFramework.Geometry;


namespace openglFramework
{
	public class seaTriangle
	{
		/// <summary>
		/// Row i holds corner i as x, y, z.
		/// </summary>
		protected float [,] vertices;
		public float [] normal;
		protected float [] colour;

        double x;
        double y;


		public float [] normal0;
		public float [] normal1;
		public float [] normal2;


        public seaTriangle(float x1, float y1, float z1, float x2, float y2, float z2, float x3, float y3, float z3, float[] color, double texture_x, double texture_y)
		{
			vertices = new float[3,3];

			vertices[0,0]=x1;
			vertices[0,1]=y1;
			vertices[0,2]=z1;
			vertices[1,0]=x2;
			vertices[1,1]=y2;
			vertices[1,2]=z2;
			vertices[2,0]=x3;
			vertices[2,1]=y3;
			vertices[2,2]=z3;

            x = texture_x;
            y = texture_y;

			colour = color;

			normal=Vector.Normal(new float []{vertices[0,0],vertices[0,1],vertices[0,2]},
				new float []{vertices[1,0],vertices[1,1],vertices[1,2]},
				new float []{vertices[2,0],vertices[2,1],vertices[2,2]});

		

			Vector.Normalize(ref normal);


		
			// These start as zero vectors; because they are public, callers assign per-corner
			// normals here before Draw sends one with each corner.
			normal0=new float[3];
			normal1=new float[3];
			normal2=new float[3];

			
		}


		public void Draw()
		{
            gl.Begin(gl.TRIANGLES);

            gl.Normal3fv(normal);

            // Corners get (x,y), (x,y+0.25) and (x+0.25,y); with x=0.5 and y=0 that gives (0.5,0),
            // (0.5,0.25) and (0.75,0).
            gl.TexCoord2d(x, y);

            // colour needs at least three entries: entry i sets both red and green of corner i,
            // with blue fixed and alpha 0.5.
            gl.Normal3fv(normal0); gl.Color4f(colour[0], colour[0], 200.0f, 0.5f);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);

            gl.TexCoord2d(x, y + 0.25);
            gl.Normal3fv(normal1); gl.Color4f(colour[1], colour[1], 200.0f, 0.5f);
            gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);

            gl.TexCoord2d(x + 0.25, y);
            gl.Normal3fv(normal2); gl.Color4f(colour[2], colour[2], 200.0f, 0.5f);
            gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);

           

            gl.End();
		}

	}
}
