namespace openglFramework.Controls
{
    /// <summary>
    /// One word of the data file: a number, or else its text.
    /// </summary>
    internal class Token
    {
        public string string_value;
        public bool is_number;
        public double number_value;
    }
}
