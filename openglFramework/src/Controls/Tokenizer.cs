using System;
using System.Collections;
using System.Text;

namespace openglFramework.Controls
{
    /// <summary>
    /// Splits the data file into tokens with the separator and operator characters the template
    /// declares.
    /// </summary>
    internal class Tokenizer
    {
        public ArrayList tokens;
        public Operators operators;
        public Separators separators;
        public string data;

        /// <summary>
        /// Separators end a word and are dropped; each operator character ends a word and is a
        /// token of its own. With newlines, each line break gives a "newline" token; otherwise it
        /// only ends a word.
        /// </summary>
        public void Tokenize(bool newlines)
        {
            tokens.Clear();
            StringBuilder word = new StringBuilder();
            for (int i = 0; i < data.Length; i++)
            {
                char c = data[i];
                if (c == '\r' || c == '\n')
                {
                    AddWord(word);
                    // "\r\n" is one line break.
                    if (c == '\r' && i + 1 < data.Length && data[i + 1] == '\n')
                        i++;
                    if (newlines)
                        AddString("newline");
                }
                else if (separators.separators.IndexOf(c) >= 0)
                    AddWord(word);
                else if (operators.operators.IndexOf(c) >= 0)
                {
                    AddWord(word);
                    AddString(c.ToString());
                }
                else
                    word.Append(c);
            }
            AddWord(word);
        }

        private void AddWord(StringBuilder word)
        {
            if (word.Length == 0)
                return;
            string s = word.ToString();
            word.Length = 0;
            double number;
            if (Double.TryParse(s, out number))
            {
                Token t = new Token();
                t.is_number = true;
                t.number_value = number;
                tokens.Add(t);
            }
            else
                AddString(s);
        }

        private void AddString(string s)
        {
            Token t = new Token();
            t.string_value = s;
            tokens.Add(t);
        }
    }
}
