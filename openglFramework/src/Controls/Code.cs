/*
 * Holds a parsed program as an ArrayList of Element objects, a conditions list and a current
 * position, and can show the element list in a message box for inspection.
 */
namespace openglFramework.Controls
{
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;

    internal class Code
    {
        public ArrayList elements = new ArrayList();
        public ArrayList conditions = new ArrayList();
        public int current;

        public void Reset()
        {
            this.elements.Clear();
            this.conditions.Clear();
            // -1 marks that no element is current yet.
            this.current = -1;
        }

        public void ShowElements()
        {
            string message = "";
            foreach (Element element in this.elements)
            {
                // Operation elements also print their two operand names, with the element index
                // between them.
                if (element.name == "operation")
                {
                    message = message + element.name + "\n\t" + element.a1.name + " " + element.index + " " + element.a2.name + "\n";
                }
                else
                {
                    message = message + element.name + "\n";
                }
            }
            MessageBox.Show(message, "Output");
        }
    }
}
