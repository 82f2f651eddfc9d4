/*
 * Accumulates separator text in one string: Reset empties it and Add appends to its end.
 */
namespace openglFramework.Controls
{
    internal class Separators
    {
        public string separators;

        public void Reset()
        {
            this.separators = "";
        }

        public void Add(string c)
        {
            this.separators = this.separators + c;
        }
    }
}
