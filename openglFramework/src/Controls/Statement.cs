/*
 * Scans a text held in chars for the tokens of a small language: whitespace, reserved characters,
 * keywords, entity and member names, words, string and number literals, and operators. Tests that
 * recognise a token take a start position and return true when the token begins there. On success
 * they leave their result in the shared fields extracted, integer or number, which the caller must
 * read before the next call overwrites them. Keyword and name matches are whole-word, so the match
 * must be followed by a reserved character or the end of the text. The operator tests store codes
 * from 0 to 14, and no two operators share a code.
 */
using System;

namespace openglFramework.Controls
{
    class Statement
    {
        /// <summary>
        /// The text being scanned; it must be set before any test is called, and every position
        /// argument indexes into it.
        /// </summary>
        public string chars;
        public int c;

        /// <summary>
        /// Output fields: extracted holds the matched text, integer a length, index, value or
        /// operator code, and number a parsed decimal. A test writes them only when it succeeds, so
        /// a failed test leaves the previous values in place.
        /// </summary>
        public string extracted;
        public int integer;
        public double number;

        ////true if character is a separator
        public bool IsSeparator(int i)
        {
            // Only space, newline and tab count, so '\r' is not among them; a position at or past
            // the end returns false.
            if ((i < chars.Length) && ((chars[i] == ' ') || (chars[i] == '\n') || (chars[i] == '\t')))
                return true;
            else
                return false;
        }

        ////true if character is a digit
        public bool IsDigit(int i)
        {
            if ((i < chars.Length) && ((chars[i] == '0') || (chars[i] == '1') || (chars[i] == '2') || 
                (chars[i] == '3') || (chars[i] == '4') || (chars[i] == '5') || (chars[i] == '6') || 
                (chars[i] == '7') || (chars[i] == '8') || (chars[i] == '9')))
                return true;
            else
                return false;
        }

        ////true if character is a reserved language character
        public bool IsReserved(int i)
        {
            // The set mixes whitespace with operator and punctuation characters and marks where a
            // word ends for ExtractStringAtPosition and IsStringAtPosition. '&', '|', '"' and ','
            // are not in it, so a word runs on through them.
            if ((i < chars.Length) && ((chars[i] == '=') || (chars[i] == ':') || (chars[i] == '.') || 
                (chars[i] == '!') || (chars[i] == '@') || (chars[i] == '+') || (chars[i] == '-') || 
                (chars[i] == '*') || (chars[i] == '/') || (chars[i] == '^') || (chars[i] == '<') || 
                (chars[i] == '>') || (chars[i] == '(') || (chars[i] == ')') || (chars[i] == ' ') || 
                (chars[i] == '\n') || (chars[i] == '\t') || (chars[i] == '#')))
                return true;
            else
                return false;
        }

        ////Indicates if the string is at the specified position in the code
        public bool IsStringAtPosition(int position, string word)
        {
            int i = 0;
            bool isString = true;
            // A word that would run past the end of the text fails at once, which also keeps the
            // comparison loop inside chars.
            if ((position + word.Length) > chars.Length)
                isString = false;
            while (isString && i < word.Length)
            {
                if (word[i] != chars[position + i])
                    isString = false;
                i++;
            }
            // After a full match the next character must be reserved, or the text must end, so
            // words match whole: for "if" at 0, "if(x" matches but "iffy" does not.
            if ((isString) && ((position + i) < chars.Length))
                isString = IsReserved(position + i);
            return isString;
        }

        public bool IsKeywordAtPosition(int position)
        {
            bool keyword = true;

            // On a match integer is set to the keyword's length, so the caller can step past it;
            // "advance" gives 7. Whole-word matching keeps "end" from matching inside "endx".
            if (IsStringAtPosition(position, "if")) integer = 2;
            else if (IsStringAtPosition(position, "while")) integer = 5;
            else if (IsStringAtPosition(position, "end")) integer = 3;
            else if (IsStringAtPosition(position, "add")) integer = 3;
            else if (IsStringAtPosition(position, "keep")) integer = 4;
            else if (IsStringAtPosition(position, "else")) integer = 4;
            else if (IsStringAtPosition(position, "advance")) integer = 7;
            else if (IsStringAtPosition(position, "operator")) integer = 8;
            else if (IsStringAtPosition(position, "separator")) integer = 9;
            else if (IsStringAtPosition(position, "sort")) integer = 4;
            else
                keyword = false;

            return keyword;
        }

        ////Indicates if an entity class name is at the specified position in the code
        public bool IsClassAtPosition( int position, Adapter adapter )
        {
            int i = 0;
            bool isClass = false;
            // Searches entity names in array order and stops at the first whole-word match,
            // leaving its index in integer and its name in extracted.
            while (i < adapter.xiEntities.Length && !isClass)
            {
                if (IsStringAtPosition(position, adapter.xiEntities[i].name))
                {
                    isClass = true;
                    integer = i;
                    extracted = adapter.xiEntities[i].name;
                }
                else
                    i++;
            }

            return isClass;
        }

        ////Indicates if an entity member is at the specified position in the code
        public bool IsClassMemberAtPosition( int position, Adapter adapter, int index )
        {
            int i = 0;
            bool isClassMember = false;
            // index selects the entity whose variables are searched; on a match integer is
            // replaced by the member's index within that entity, so the entity index must be saved
            // first if it is still needed.
            while (i < adapter.xiEntities[index].variables.Length && !isClassMember)
            {
                if (IsStringAtPosition(position, adapter.xiEntities[index].variables[i].name))
                {
                    isClassMember = true;
                    integer = i;
                    extracted = adapter.xiEntities[index].variables[i].name;
                }
                else
                    i++;
            }

            return isClassMember;
        }

        ////extracts the string from the position in the code
        public bool ExtractStringAtPosition(int position)
        {
            int i = 0;
            // Takes characters up to the next reserved character or the end; a reserved character
            // at position gives length 0 and false. Example: "abc+1" at 0 gives "abc".
            while (((position + i) < chars.Length) && !IsReserved(position + i))
                i++;
            if (i > 0)
            {
                extracted = chars.Substring(position, i);
                return true;
            }
            else
                return false;
        }

        public bool ExtractSeparatorsOrOperatorsAtPosition(int position)
        {
            int i = 0;
            // Stops only at space, newline or tab, so operators and reserved characters are kept:
            // "<=x y" at 0 gives "<=x".
            while (((position + i) < chars.Length) && !IsSeparator(position + i))
                i++;
            if (i > 0)
            {
                extracted = chars.Substring(position, i);
                return true;
            }
            else
                return false;
        }

        ////extracts the string literal from the position in the code
        public bool ExtractStringLiteralAtPosition(int position)
        {
            int i = 0;
            bool found = false;
            // position must be inside the text and hold the opening quote.
            if (chars[position] == '"')
            {
                while (((position + 1 + i) < chars.Length) && !found)
                {
                    if (chars[position + 1 + i] == '"')
                        found = true;
                    else
                        i++;
                }
                // extracted excludes both quotes; when no closing quote follows, it takes the rest
                // of the text and still returns true. For the input "ab" c at position 0 the
                // result is ab.
                extracted = chars.Substring(position + 1, i);
                return true;
            }
            else
                return false;
        }

        public bool IsIntegerAtPosition(int position)
        {
            int i = 0;
            while (((position + i) < chars.Length) && IsDigit(position + i))
                i++;
            if (i > 0)
            {
                extracted = chars.Substring(position, i);
                // Convert.ToInt32 throws OverflowException when the digit run exceeds
                // Int32.MaxValue, as with ten nines.
                integer = Convert.ToInt32(extracted);
                return true;
            }
            else
                return false;
        }

        ////extracts the number literal from the position in the code
        public bool ExtractNumberLiteralAtPosition(int position)
        {
            // At most one '.' is taken, so "1.2.3" gives "1.2". A trailing dot as in "5." is
            // accepted, and the value is parsed with the invariant culture.
            int i = 0;
            bool isNumber = true;
            bool decimalPointFound = false;
            // The literal must begin with a digit, so ".5" is not taken as a number here; number
            // and extracted change only on success.
            if (IsDigit(position))
            {
                while (((position + i) < chars.Length) && (IsDigit(position + i) || ((chars[position + i] == '.') && !decimalPointFound)))
                {
                    if (chars[position + i] == '.')
                        decimalPointFound = true;
                    i++;
                }
                extracted = chars.Substring(position, i);
                number = Convert.ToDouble(extracted, System.Globalization.CultureInfo.InvariantCulture);
            }
            else
                isNumber = false;
            return isNumber;
        }

        public bool IsRelationalOperatorAtPosition(int position)
        {
            bool result = false;
            // Every relational operator is two characters long, so a lone '<', or one in the last
            // position, returns false.
            if ((position + 1) < chars.Length)
            {
                if ((chars[position] == '=') && (chars[position + 1] == '='))
                {
                    integer = 9;
                    result = true;
                }
                else if ((chars[position] == '!') && (chars[position + 1] == '='))
                {
                    integer = 10;
                    result = true;
                }
                else if ((chars[position] == '<') && (chars[position + 1] == '<'))
                {
                    integer = 5;
                    result = true;
                }
                else if ((chars[position] == '>') && (chars[position + 1] == '>'))
                {
                    integer = 6;
                    result = true;
                }
                else if ((chars[position] == '<') && (chars[position + 1] == '='))
                {
                    integer = 7;
                    result = true;
                }
                else if ((chars[position] == '>') && (chars[position + 1] == '='))
                {
                    integer = 8;
                    result = true;
                }
            }
            return result;
        }

        /// <summary>
        /// Codes 11 and 12 follow the relational codes 5 to 10 and the arithmetic codes 0 to 4, so
        /// integer alone tells which operator was found across all four operator tests.
        /// </summary>
        public bool IsEqualityOperatorAtPosition(int position)
        {
            bool result = false;
            if ((position + 1) < chars.Length)
            {
                if ((chars[position] == ':') && (chars[position + 1] == ':'))
                {
                    integer = 11;
                    result = true;
                }
                else if ((chars[position] == '!') && (chars[position + 1] == ':'))
                {
                    integer = 12;
                    result = true;
                }
            }
            return result;
        }

        public bool IsLogicalOperatorAtPosition(int position)
        {
            bool result = false;
            // Single characters, so only the position itself must lie inside the text.
            if (position < chars.Length)
            {
                if (chars[position] == '&')
                {
                    integer = 13;
                    result = true;
                }
                else if (chars[position] == '|')
                {
                    integer = 14;
                    result = true;
                }
            }
            return result;
        }

        /// <summary>
        /// Arithmetic codes 0 to 4 sit below every relational, equality and logical code.
        /// </summary>
        public bool IsArithmeticOperatorAtPosition(int position)
        {
            bool result = false;
            if (position < chars.Length)
            {
                if (chars[position] == '+')
                {
                    integer = 3;
                    result = true;
                }
                else if (chars[position] == '-')
                {
                    integer = 4;
                    result = true;
                }
                else if (chars[position] == '*')
                {
                    integer = 1;
                    result = true;
                }
                else if (chars[position] == '/')
                {
                    integer = 2;
                    result = true;
                }
                else if (chars[position] == '^')
                {
                    integer = 0;
                    result = true;
                }
            }
            return result;
        }
    }
}
