/*
 * Turns a circular arc, given by center, radius and start and end angles in degrees, into a
 * polyline for OpenGL drawing and into IGES and DXF output. An optional Transformation places the
 * arc in space. It is set either directly or from a normal vector through AutocadECS, and
 * ApplyTransform composes further transforms into it. UpdateRefinement must fill the vertex array
 * before any Draw method runs, because all four Draw methods only replay those stored vertices as
 * a line strip.
 */
using System;
using System.Drawing;
using System.Collections;
using System.IO;
using openglFramework.Geometry;
using openglFramework.Iges;
using Transformation = openglFramework.Geometry.Transformation;

namespace openglFramework.Standard
{
	/// <summary>
	/// Represents an arc that can be transformed
	/// </summary>
	/// 
	[Serializable]
	public class Arc: EntityProfessional
	{
    private const int GL_LIGHTING = 0x0B50;
    private const int GL_LINE_STRIP = 3;

	  protected float   xCenter;  // x and y in original coordinates
	  protected float   yCenter;
	  protected float   zCenter;  
	  protected float   radius;
    protected float startAngle; // in degrees
    protected float endAngle; // in degrees
    /// <summary>
    /// Stays null when the arc lies untransformed in its own plane at zCenter; Transformed reports
    /// exactly this.
    /// </summary>
    protected Transformation t = null;
   
		public Arc(float xCenter, float yCenter, float zCenter, float radius, float startAngle, 
			         float endAngle, Transformation t, Color color) : base(color)
		{
		  this.xCenter = xCenter;
      this.yCenter = yCenter;
      this.zCenter = zCenter;
      this.radius = radius;
      this.startAngle = startAngle;
      this.endAngle   = endAngle;
      this.t = t;
		}
		
		public Arc(float xCenter, float yCenter, float zCenter, float radius, float startAngle, 
						 float endAngle, double[] N, Color color) : base(color)
		{
			this.xCenter    = xCenter;
			this.yCenter    = yCenter;
			this.zCenter    = zCenter;
			this.radius     = radius;
			this.startAngle = startAngle;
			this.endAngle   = endAngle;
			// An all-zero normal leaves t null, so the arc is kept untransformed instead of
			// building an axis frame from a zero vector.
			if((N[0]!=0)||(N[1]!=0)||(N[2]!=0))
				t = AutocadECS(N);
    }
		
    public float CenterX
    {
       get{return xCenter;}
       set{xCenter = value;}
    }

    public float CenterY
    {
       get{return yCenter;}
       set{yCenter = value;}
    }

    public float CenterZ
    {
       get{return zCenter;}
       set{zCenter = value;}
    }


    public float Radius
    {
       get{return radius;}
       set{radius = value;}
    }

    public float StartAngle
    {
       get{return startAngle;}
       // Values of 360 or more are silently ignored; constructors bypass this check, which is how
       // Circle gets an end angle of 360.
       set{if(value<360) startAngle = value;}
    }

    public float EndAngle
    {
       get{return endAngle;}
       set{if(value<360) endAngle = value;}
    }

    public bool Transformed
    {
       get{return (t!=null);}
    }
    

    public override void UpdateRefinement(float chordalErr)
    {
	    float	deltaAngle; // in degrees
	    float itAngle;
	    float startAng; // in radians
	    int n;
			
		  // Sweep in degrees, taken counter-clockwise from start to end and wrapping through zero
		  // when end is below start.
		  deltaAngle = DeltaAngle();
		  itAngle = (float)((deltaAngle * Math.PI)/(180));
		  startAng = (float)((startAngle*Math.PI)/(180));
		  n = OpenGLControl.NumberOfSegments(radius, deltaAngle);
		  vertices = new float[n+1, 3];
		  vertices2D = new float[n+1, 2];
		  float angle;
		  for(int index=0;index<n+1;index++)
		  {
			  // For example, start 90, sweep 180 and n = 4 give points at 90, 135, 180, 225 and
			  // 270 degrees; index n lands exactly on the end angle.
			  angle = startAng + index*itAngle/n;
			  if(angle>2*Math.PI)
				angle-=(float)(2*Math.PI);
			  vertices[index,0] = xCenter+(float)(Math.Cos(angle))*radius;
			  vertices[index,1] = yCenter+(float)(Math.Sin(angle))*radius;
			  vertices[index,2] = zCenter;
		      // Points are computed in the arc's own plane first, then moved into world space one
		      // at a time.
		      if(t!=null)
			  		t.Apply(ref vertices[index,0], ref vertices[index,1], ref vertices[index,2]);
		  }
    }

    /// <summary>
    /// For example, start 300 and end 60 give -240, which becomes (360 - 300) + 60 = 120 degrees.
    /// </summary>
    private float DeltaAngle()
    {
      float deltaAngle; // in degrees
      deltaAngle = endAngle - startAngle;
      if(deltaAngle<0)
        deltaAngle = (360-startAngle)+endAngle;
      return deltaAngle;
    }

		public override void Draw()
		{
			SetOpenGLColor();
			// Lighting is switched off so the line shows the plain color set just above;
			// DrawWireframe leaves lighting as it is.
			OpenGL.gl.Disable(GL_LIGHTING);
			OpenGL.gl.Begin(GL_LINE_STRIP);
			for(int i=0;i<vertices.GetLength(0);i++)
				OpenGL.gl.Vertex3f(vertices[i,0], vertices[i,1], vertices[i,2]);
			OpenGL.gl.End();
    }

		public override void DrawWithoutColor()
		{
			OpenGL.gl.Disable(GL_LIGHTING);
			OpenGL.gl.Begin(GL_LINE_STRIP);
			for(int i=0;i<vertices.GetLength(0);i++)
				OpenGL.gl.Vertex3f(vertices[i,0], vertices[i,1], vertices[i,2]);
			OpenGL.gl.End();
    }

		public override void DrawWireframe()
		{
			SetOpenGLColor();
			OpenGL.gl.Begin(GL_LINE_STRIP);
			for(int i=0;i<vertices.GetLength(0);i++)
				OpenGL.gl.Vertex3f(vertices[i,0], vertices[i,1], vertices[i,2]);
			OpenGL.gl.End();
    }

		public override void DrawForSelection(Color indexMappedColor)
		{
			// Selection picking draws in a per-entity color, so the entity's own color is not set
			// here.
			OpenGL.gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
			OpenGL.gl.Begin(GL_LINE_STRIP);
			for(int i=0;i<vertices.GetLength(0);i++)
				OpenGL.gl.Vertex3f(vertices[i,0], vertices[i,1], vertices[i,2]);
			OpenGL.gl.End();
    }

    public override EntityStandard Duplicate()
    {
			Transformation transf = null;
			if (t != null)
				transf = t.Duplicate();	
			return new Arc(this.xCenter, this.yCenter, this.zCenter, this.radius, this.startAngle, this.endAngle, transf, this.color);
    }
    
    public override void ApplyTransform(Transformation t)
    {
      if (this.t == null)
        this.t = t.Duplicate();
      else
        this.t.Add(t);
		}


		public override void AddIgesEntities(ArrayList igesEntities, ref int index)
		{
			Iges.Arc igesArc = new Iges.Arc(this.xCenter, this.yCenter, this.zCenter, this.radius, this.startAngle, this.endAngle, this.t, this.color);
			igesArc.CreateChildren(ref index);
      igesArc.AssignID(ref index);
      igesArc.AddToTheList(igesEntities);
		}


		public override void WriteDXF(Dxf dxf, TextWriter tw)
		{
			// Moves the center into world space, then derives the extrusion direction from the
			// local Z axis and re-expresses the center in the frame built from that direction. The
			// angles are written unchanged, relative to that frame.
			float xM = this.xCenter, yM = this.yCenter, zM = this.zCenter;
			if (t != null)
				t.Apply(ref xM, ref yM, ref zM);
			float[] zAxisM = new float[3];
			zAxisM[2] = 1;
			if (t != null)
				t.ApplyRotInv(ref zAxisM[0], ref zAxisM[1], ref zAxisM[2]);
			Transformation tECS = this.AutocadECS(new double[3] {zAxisM[0],zAxisM[1],zAxisM[2]});
			tECS.ApplyRotInv(ref xM, ref yM, ref zM);
			dxf.WriteARC(xM, yM, zM, this.radius, this.startAngle, this.endAngle, zAxisM, this.color, tw);
		}

		protected Transformation AutocadECS(double[] N)
		{
			double[] worldY={0, 1, 0}, worldZ={0, 0, 1}, xAxis, yAxis, origin = {0, 0, 0};
			// DXF arbitrary-axis rule: when the normal is within 1/64 of world Z in both X and Y,
			// world Y seeds the X axis instead, so the cross product does not collapse toward zero
			// length.
			if(Math.Abs(N[0])<1.0/64 && Math.Abs(N[1])<1.0/64)
				xAxis = Vector.Cross(worldY, N);
			else
				xAxis = Vector.Cross(worldZ, N);
			Vector.Normalize(ref xAxis);
			yAxis = Vector.Cross(N, xAxis);
			Vector.Normalize(ref yAxis); 
			return (new Transformation(origin, xAxis, yAxis));
		}

	}
}
