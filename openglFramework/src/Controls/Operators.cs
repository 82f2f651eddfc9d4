/*
 * Accumulates operator text in one string: Reset empties it and Add appends to its end.
 */
namespace openglFramework.Controls
{
    internal class Operators
    {
        public string operators;

        public void Reset()
        {
            this.operators = "";
        }

        public void Add(string c)
        {
            this.operators = this.operators + c;
        }
    }
}
