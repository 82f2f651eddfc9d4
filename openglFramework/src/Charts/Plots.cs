/*
 * Chart data: Plots is an untyped ArrayList, and each Plot holds x and y arrays plus colour
 * indices.
 */
using System.Collections;
using System.Windows.Forms;
namespace openglFramework.Charts
{
	public class Plots:ArrayList
	{
		public Plots()
		{
			
		}
    }


    public class Plot
    {
        public float[] xValues = null;
        public float[] yValues = null;

        public int[] colIndex = null;

        public Plot()
        {

        }
    }
}
