/*
 * Checks the view's file writers on a small model of a red point, a blue line and a green quad. A
 * DXF file is written and read back through the view's own non-public reader, an IGES file is
 * checked for its layout and cross pointers, and a binary STL file byte by byte. Fill supplies the
 * model, and Call reaches non-public instance methods by reflection. Only the DXF test opens a
 * shown form; the IGES and STL writers are called on a control that is never shown, and each test
 * deletes its temporary file.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using openglFramework;
using openglFramework.Standard;
using Xunit;
using StdPoint = openglFramework.Standard.Point;

namespace openglFramework.Tests
{
    public class ExportTests
    {
        static float[] P(float x, float y, float z) { return new[] { x, y, z }; }

        /// <summary>
        /// Colours are compared later by ARGB value, so Color.FromArgb(0, 255, 0) here matches
        /// Color.Lime, and the other two match Color.Red and Color.Blue.
        /// </summary>
        static void Fill(OpenGLControlProfessional view)
        {
            view.entities.Add(new StdPoint(1, 2, 3, Color.FromArgb(255, 0, 0)));
            view.entities.Add(new Line(0, 0, 0, 5, 6, 7, Color.FromArgb(0, 0, 255)));
            view.entities.Add(new Quad(P(0, 0, 0), P(4, 0, 1), P(4, 3, 2), P(0, 3, 1), Color.FromArgb(0, 255, 0)));
        }

        /// <summary>
        /// GetMethod returns null for a name that is not a non-public instance method, so a renamed
        /// target fails with a NullReferenceException rather than a clear assertion.
        /// </summary>
        static void Call(object o, string name, params object[] args)
        {
            o.GetType().GetMethod(name, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(o, args);
        }

        [Fact]
        public void DxfWrittenIsReadBackByTheView()
        {
            string file = Path.GetTempFileName();
            Form f;
            var view = Views.Open(out f, 200, 200);
            try
            {
                Fill(view);
                view.WriteDXF(file);
                // Emptying the list first means everything checked below came from the file.
                view.entities.Clear();
                Call(view, "ReadDXF", file);

                // The types must come back in the order they were written.
                Assert.Equal(new[] { typeof(StdPoint), typeof(Line), typeof(Quad) }, view.entities.Cast<object>().Select(e => e.GetType()));
                var back = view.entities.Cast<Entity>().ToList();
                Assert.Equal(new float[,] { { 1, 2, 3 } }, back[0].Vertices);
                Assert.Equal(new float[,] { { 0, 0, 0 }, { 5, 6, 7 } }, back[1].Vertices);
                Assert.Equal(new float[,] { { 0, 0, 0 }, { 4, 0, 1 }, { 4, 3, 2 }, { 0, 3, 1 } }, back[2].Vertices);
                Assert.Equal(new[] { Color.Red.ToArgb(), Color.Blue.ToArgb(), Color.Lime.ToArgb() }, back.Select(e => e.Color.ToArgb()));
            }
            finally { f.Dispose(); File.Delete(file); }
        }

        [Fact]
        public void IgesHasNumberedSectionsAndMatchingPointers()
        {
            string file = Path.GetTempFileName();
            var view = new OpenGLControlProfessional();
            Fill(view);
            view.WriteIGES(file);
            string[] lines = File.ReadAllLines(file);
            File.Delete(file);

            // IGES lines are fixed 80-column records: the character at index 72 names the section,
            // and indexes 73 to 79 hold the line's sequence number.
            Assert.All(lines, l => Assert.Equal(80, l.Length));
            string order = new string(lines.Select(l => l[72]).ToArray());
            // One Start line or more, then Global, Directory and Parameter lines in that order,
            // and a single Terminate line last.
            Assert.Matches("^S+G+D+P+T$", order);
            var count = new Dictionary<char, int>();
            foreach (string l in lines)
            {
                // Sequence numbers restart at 1 in each section and rise by one a line.
                count[l[72]] = count.ContainsKey(l[72]) ? count[l[72]] + 1 : 1;
                Assert.Equal(count[l[72]], int.Parse(l.Substring(73)));
            }
            // After each section letter, the Terminate line gives that section's line count in
            // seven digits.
            string t = lines.Last();
            foreach (char s in "SGDP")
                Assert.Equal(count[s], int.Parse(t.Substring(t.IndexOf(s) + 1, 7)));

            // Each directory entry points at its parameter lines, which point back at it.
            string[] d = lines.Where(l => l[72] == 'D').ToArray();
            string[] p = lines.Where(l => l[72] == 'P').ToArray();
            Assert.Equal(0, d.Length % 2);
            for (int i = 0; i < d.Length; i += 2)
            {
                // A directory entry takes two lines. The second 8-column field of its first line
                // points to its first parameter line, and the fourth field of its second line
                // gives the number of parameter lines. Entry i starts at directory sequence number
                // i + 1, because numbering starts at 1.
                int first = int.Parse(d[i].Substring(8, 8)), n = int.Parse(d[i + 1].Substring(24, 8));
                // Columns 64 to 71 of each parameter line hold the sequence number of its entry's
                // first directory line; p[j - 1] is line j because numbering starts at 1.
                for (int j = first; j < first + n; j++)
                    Assert.Equal(i + 1, int.Parse(p[j - 1].Substring(64, 8)));
                Assert.StartsWith(d[i].Substring(0, 8).Trim() + ",", p[first - 1]);
                Assert.EndsWith(";", p[first + n - 2].Substring(0, 64).TrimEnd());
            }
            // Colours (314) come before what uses them; the quad is two lines and a ruled surface.
            Assert.Equal(new[] { "314", "116", "314", "110", "110", "110", "314", "118" }, d.Where((l, i) => i % 2 == 0).Select(l => l.Substring(0, 8).Trim()));
        }

        [Fact]
        public void BinaryStlCountsAndWritesEveryTriangle()
        {
            string file = Path.GetTempFileName();
            var view = new OpenGLControlProfessional();
            // A 2 x 1 quad in the plane z = 0 and a triangle in the plane z = 1.
            view.entities.Add(new Quad(P(0, 0, 0), P(2, 0, 0), P(2, 1, 0), P(0, 1, 0), Color.FromArgb(255, 0, 0)));
            view.entities.Add(new Triangle(P(0, 0, 1), P(1, 0, 1), P(0, 1, 1), Color.FromArgb(0, 0, 255)));
            Call(view, "WriteBinarySTL", file);
            byte[] b = File.ReadAllBytes(file);
            File.Delete(file);

            // An 80-byte header and a 4-byte facet count, then 50 bytes a facet. The quad is
            // written as two triangles, so the file is 84 + 150 = 234 bytes.
            Assert.Equal(84 + 3 * 50, b.Length);
            Assert.Equal(3, BitConverter.ToInt32(b, 80));
            // Records: normal, three vertices, 15-bit colour (blue in bits 10-14, red in 0-4).
            Func<int, int, float> f = (rec, k) => BitConverter.ToSingle(b, 84 + rec * 50 + 4 * k);
            // The quad is split along the diagonal from its first to its third vertex: (0,0,0),
            // (2,0,0), (2,1,0) here, and (0,0,0), (2,1,0), (0,1,0) in the next record, whose
            // normal is not checked.
            Assert.Equal(new float[] { 0, 0, 1, 0, 0, 0, 2, 0, 0, 2, 1, 0 }, Enumerable.Range(0, 12).Select(k => f(0, k)));
            Assert.Equal(new float[] { 0, 0, 0, 2, 1, 0, 0, 1, 0 }, Enumerable.Range(3, 9).Select(k => f(1, k)));
            Assert.Equal(new float[] { 0, 0, 1, 0, 0, 1, 1, 0, 1, 0, 1, 1 }, Enumerable.Range(0, 12).Select(k => f(2, k)));
            // The colour word sits after the twelve floats, at byte 48 of each record. Both red
            // quad triangles hold 31, and the blue triangle holds 31 << 10 = 31744.
            Assert.Equal(new short[] { 31, 31, 31 << 10 }, Enumerable.Range(0, 3).Select(r => BitConverter.ToInt16(b, 84 + r * 50 + 48)));
        }
    }
}
