/*
 * Data holder for one Element operand: a name, an element reference, literals and two indices.
 */
namespace openglFramework.Controls
{
    internal class Argument
    {
        public string name;
        public Element element;
        public string string_literal;
        public double number_literal;
        public int index;
        public int jndex;
    }
}
