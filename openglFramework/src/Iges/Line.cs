/*
 * Models an IGES line entity (type 110) with two 3D endpoints and writes it out in IGES form.
 * CreateChildren must run before WriteDataEntry, because the data entry reads its colour pointer
 * from the first child that CreateChildren adds. BuildParameterString emits the six coordinates
 * into the parameter data.
 */
using System.Windows.Forms;

using System.Drawing;
using System.IO;

namespace openglFramework.Iges
{
	public class Line : Entity
	{
		private float x1, y1, z1;
		private float x2, y2, z2;

		/// <summary>
		/// The 2D form places both endpoints in the z = 0 plane.
		/// </summary>
		public Line ( float x1, float y1, float x2, float y2, string statusNumber ) : base ( statusNumber )
		{
			this.x1 = x1;
			this.y1 = y1;
			this.z1 = 0.0f;
			this.x2 = x2;
			this.y2 = y2;
			this.z2 = 0.0f;
			// 110 is the IGES entity type number for a line.
			entityTypeNumber = 110;
			entityLabel = "Line";
		}

		public Line(float x1, float y1, float z1, float x2, float y2, float z2, Color color) : base (color)
		{
			this.x1 = x1;
			this.y1 = y1;
			this.z1 = z1;
			this.x2 = x2;
			this.y2 = y2;
			this.z2 = z2;
			entityTypeNumber = 110;
			entityLabel = "Line";
		}

		public Line(float x1, float y1, float z1, float x2, float y2, float z2, string statusNumber) : base (statusNumber)
		{
			this.x1 = x1;
			this.y1 = y1; 
			this.z1 = z1;
			this.x2 = x2;
			this.y2 = y2;
			this.z2 = z2;
			entityTypeNumber = 110;
			entityLabel = "Line";
		}

	

		/// <summary>
		/// A colour child is added only when the base class has created a child list. It receives
		/// the next ID from index, which is shared across all entities so that IDs stay unique.
		/// </summary>
		public override void CreateChildren (ref int index)
		{
			if (children != null)
			{
				// add the color instance
				Entity entity = new IgesColor(color);
				entity.AssignID(ref index);
				children.Add(entity);
			}

		}


		public override void	BuildParameterString ()
		{
			base.BuildParameterString();

			// The parameters follow the order x1, y1, z1, x2, y2, z2, and the last one is closed
			// with ';' to end the record.
			AddFloatingPointParameter(x1, ',');
			AddFloatingPointParameter(y1, ',');
			AddFloatingPointParameter(z1, ',');
			AddFloatingPointParameter(x2, ',');
			AddFloatingPointParameter(y2, ',');
			AddFloatingPointParameter(z2, ';');
		}



		//------------------------------------------------------------------
		public override void WriteDataEntry(TextWriter tw, ref int lineCount)
		{
			// In IGES, a negative colour field points to a colour definition entity. Without
			// children, 0 means no colour is set.
			int colorPointer;
			if (children == null) colorPointer = 0;
			else colorPointer = - GetChildren(0).EntityID;

			WriteFormattedDataEntry(tw,
				parameterLineIndex,
				0, 0, 0, 0, 0, 0,
				lineCount, 0, colorPointer, 0
				);
			// Each IGES directory entry takes two lines, so the shared line counter moves on by 2.
			lineCount += 2;
		}





	}
}
