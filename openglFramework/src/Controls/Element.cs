/*
 * One program step with its Do callback in Execute, source position, literals, two Argument
 * operands and a result; the constructor allocates both operands so they start non-null.
 */
namespace openglFramework.Controls
{
    internal class Element
    {
        public string name;
        public Do Execute;
        public int index;
        public int line;
        public int column;
        public string string_literal;
        public double number_literal;
        public Argument a1;
        public Argument a2;
        public double result;

        public Element(string n, Do operation)
        {
            this.name = n;
            this.Execute = operation;
            this.a1 = new Argument();
            this.a2 = new Argument();
        }
    }
}
