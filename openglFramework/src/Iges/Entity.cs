/*
 * Base type for IGES export. Each entity keeps its directory entry number, its parameter text
 * split into lines of at most 64 characters, and an optional list of child entities. The calls
 * must come in order: AssignID, then BuildParameterString, then CalculateParameterLineCount, which
 * fixes where the lines start; only after that do WriteDataEntry and WriteParameterData write
 * matching cross-references. AddToTheList places children before their parent. Subclasses set
 * entityTypeNumber and entityLabel and override the build and write methods.
 */
using System;
using System.IO;
using System.Diagnostics;
using System.Drawing;
using System.Collections;
using openglFramework.Geometry;
using System.Globalization;


namespace openglFramework.Iges
{
    public class Entity
    {
        private const int parameterLineLength = 64;  // Number of characters per data line
        protected Color color;
        protected int entityID; // Directory entry section (odd positions) number
        protected int entityTypeNumber;
        protected string entityLabel;
        protected int parameterLineIndex;  // Parameter data section line numbers
        /// <summary>
        /// Always holds at least one string, possibly empty, so the current line can always be read
        /// and appended to.
        /// </summary>
        protected ArrayList parameterLines;
        /// <summary>
        /// Only the constructors that take a Color create this list; with the others it stays null,
        /// and AddToTheList then adds just this entity.
        /// </summary>
        protected ArrayList children;
        protected string statusNumber;
        protected int formNumber;

        public Entity()
        {
            parameterLines = new ArrayList();
            parameterLines.Add("");
            statusNumber = "00000000"; // Default status number
            color = Color.Black;
            formNumber = 0;      // Default form number
        }
        public Entity(Color color)
        {
            parameterLines = new ArrayList();
            parameterLines.Add("");
            statusNumber = "00000000"; // Default status number
            this.color = color;
            formNumber = 0;      // Default form number
            this.children = new ArrayList();
        }
        public Entity(string statusNumber, Color color)
        {
            parameterLines = new ArrayList();
            parameterLines.Add("");
            this.statusNumber = statusNumber;
            this.color = color;
            formNumber = 0;        // Default form number
            this.children = new ArrayList();
        }
        public Entity(string statusNumber)
        {
            parameterLines = new ArrayList();
            parameterLines.Add("");
            this.statusNumber = statusNumber;
            this.color = Color.Magenta;
            formNumber = 0;        // Default form number
        }

        public int EntityID
        {
            get
            {
                return entityID;
            }
        }

        /// <summary>
        /// Each directory entry takes two lines, so IDs advance by 2; starting at 1 gives 1, 3, 5.
        /// </summary>
        public void AssignID(ref int index)
        {
            entityID = index;
            index += 2;
        }

        public void AddToTheList(ArrayList globalIgesEntityList)
        {
            if (children != null)
                foreach (Entity e in children)
                    e.AddToTheList(globalIgesEntityList);
            globalIgesEntityList.Add(this);
        }

        public virtual void CreateChildren(ref int index) { }

        protected Entity GetChildren(int index)
        {
            return (Entity)children[index];
        }

        public virtual void WriteDataEntry(TextWriter tw, ref int lineCount) { }

        protected void WriteFormattedDataEntry( TextWriter tw, int parameterData,
                                                int structure, int lineFontPattern,
                                                int level, int view, int transformationMatrix,
                                                int labelDisplayAssociativity, int sequenceNumber,
                                                int lineWeightNumber, int colorNumber,
                                                int entitySubscriptNumber)
        {
            Debug.Assert(entityTypeNumber != 0);

            // First directory line: nine right-aligned 8-character fields, the letter D, then a
            // 7-character sequence number.
            tw.WriteLine(string.Format("{0,8}{1,8}{2,8}{3,8}{4,8}{5,8}{6,8}{7,8}{8,8}D{9,7}",
                                      entityTypeNumber, parameterData, structure,
                                      lineFontPattern, level, view, transformationMatrix,
                                      labelDisplayAssociativity, statusNumber, sequenceNumber));

            // The second line repeats the type number and takes the next sequence number; the two
            // empty strings fill the reserved fields.
            tw.WriteLine(string.Format("{0,8}{1,8}{2,8}{3,8}{4,8}{5,8}{6,8}{7,8}{8,8}D{9,7}",
                                      entityTypeNumber, lineWeightNumber, colorNumber,
                                      parameterLines.Count, formNumber, "", "",
                                      entityLabel, entitySubscriptNumber, sequenceNumber + 1));
        }

        /// <summary>
        /// Appends to the lines already built, so calling it twice writes the parameters twice.
        /// </summary>
        public virtual void BuildParameterString()
        {
            AddIntegerParameter(entityTypeNumber, ',');
        }

        private string CurrentParameterLine()
        {
            int i = parameterLines.Count - 1;
            return (string)parameterLines[i];
        }

        private void AddToCurrentParameterLine(string s)
        {
            int i = parameterLines.Count - 1;
            parameterLines[i] += s;
        }

        protected void AddIntegerParameter(bool value, char delimiter)
        {
            // false is written as 0 and true as 1.
            AddIntegerParameter(Convert.ToByte(value), delimiter);
        }

        protected void AddIntegerParameter(int value, char delimiter)
        {
            string s = value.ToString();
            // One column is left for the delimiter: on a 60-character line, "1.5" fits (60+3 = 63)
            // and the line reaches 64, while "12.25" starts a new line.
            if (CurrentParameterLine().Length + s.Length > parameterLineLength - 1)
                parameterLines.Add("");
            AddToCurrentParameterLine(s + delimiter);
        }

        protected void AddFloatingPointParameter(float value, char delimiter)
        {
            string s = value.ToString(CultureInfo.InvariantCulture);
            // The invariant culture keeps '.' as the decimal mark, and a '.' is appended so that a
            // whole number such as "3" is written as the real "3.".
            if (s.IndexOf('.') == -1) s+=".";
            if (CurrentParameterLine().Length + s.Length > parameterLineLength - 1)
                parameterLines.Add("");
            AddToCurrentParameterLine(s + delimiter);
        }

        protected void AddFloatingPointParameter(double value, char delimiter)
        {
            // The double is narrowed to float before formatting, so any precision beyond float is
            // dropped.
            AddFloatingPointParameter( (float)value, delimiter );
        }

        public void CalculateParameterLineCount(ref int index)
        {
            // This entity's lines run from index to index + count - 1, and the counter moves past
            // them for the next entity.
            parameterLineIndex = index;
            index += parameterLines.Count;
        }

        public virtual void WriteParameterData(TextWriter tw, ref int lineCount)
        {
            foreach (string parameterLine in parameterLines)
            {
                // Each line holds the data padded to 64 columns, this entity's directory number,
                // the letter P and the running sequence number.
                tw.WriteLine(string.Format("{0,-64}{1,8}P{2,7}", parameterLine,
                                 entityID, lineCount++));
            }
        }
    }
}
