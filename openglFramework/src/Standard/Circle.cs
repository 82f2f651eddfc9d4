/*
 * Specializes Arc to a full circle by fixing the angles at 0 and 360 degrees, so the inherited
 * sweep is 360 and refinement and drawing reuse Arc unchanged. It overrides only copying and
 * export, so that IGES and DXF receive circle entities instead of arcs. The DXF path mirrors
 * Arc's: world-space center, extrusion axis from the transform, then the center re-expressed in
 * that axis frame.
 */
using System;
using System.Drawing;
using System.Collections;
using System.IO;
using openglFramework.Iges;
using openglFramework.Geometry;
using Transformation = openglFramework.Geometry.Transformation;
namespace openglFramework.Standard
{
	/// <summary>
	/// Represents a circle that can be transformed
	/// </summary>
	/// 
	[Serializable]
	public class Circle: Arc
	{
				
		public Circle(float xCenter, float yCenter, float zCenter, float radius, Color color) : base(xCenter, yCenter, zCenter, radius, 0, 360, (Transformation)null, color)
		{
    }
				
		public Circle(float xCenter, float yCenter, float zCenter, float radius, Transformation t, Color color) : base(xCenter, yCenter, zCenter, radius, 0, 360, t, color)
		{
    }
				
		public Circle(float xCenter, float yCenter, float zCenter, float radius, double[] N, Color color) : base(xCenter, yCenter, zCenter, radius, 0, 360, N, color)
		{
    }
    
    public override EntityStandard Duplicate()
    {
			Transformation transf = null;
			if (t!= null)
				transf = t.Duplicate();	
			// Angles are not passed, since every Circle constructor fixes them at 0 and 360.
			return new Circle(xCenter, yCenter, zCenter, radius, transf, color);
    }

    public override void AddIgesEntities(ArrayList igesEntities, ref int index)
    {
      Iges.Circle igesCircle =new Iges.Circle(xCenter, yCenter, zCenter, radius, t, color);
      igesCircle.CreateChildren(ref index);
      igesCircle.AssignID(ref index);
      igesCircle.AddToTheList(igesEntities);
    }

		public override void WriteDXF(Dxf dxf, TextWriter tw)
		{
			float xM = this.xCenter, yM = this.yCenter, zM = this.zCenter;
			if (t != null)
				t.Apply(ref xM, ref yM, ref zM);
			float[] zAxisM = new float[3];
			zAxisM[2] = 1;
			if (t != null)
				t.ApplyRotInv(ref zAxisM[0], ref zAxisM[1], ref zAxisM[2]);
			Transformation tECS = this.AutocadECS(new double[3] {zAxisM[0],zAxisM[1],zAxisM[2]});
			tECS.ApplyRotInv(ref xM, ref yM, ref zM);
			// No angles are written, because the output entity is a whole circle.
			dxf.WriteCIRCLE(xM, yM, zM, this.radius, zAxisM, this.color, tw);
		}

	}
}
