using System.Collections;

namespace openglFramework.Charts
{
    /// <summary>
    /// A list of Chart items, drawn one above the other at the right edge of the view.
    /// </summary>
    public class Charts : ArrayList
    {
        public Charts()
        {
        }
    }
}
