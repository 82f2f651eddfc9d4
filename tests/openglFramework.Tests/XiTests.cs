/*
 * Tests run the Xi template editor without showing it. Run builds the editor on a model and sets
 * private fields by reflection to stand in for typing a template and opening a data file. It then
 * calls the Parse menu handler directly. WithView supplies a 100 by 100 view inside a form, and
 * each test checks the status strip text, the parser's fields and the model's points.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using openglFramework.Controls;
using openglFramework.Standard;
using Xunit;

namespace openglFramework.Tests
{
    /// <summary>The Xi editor opened on a view's model, as Ctrl+Y does, run through its File > Parse handler.</summary>
    public class XiTests
    {
        /// <summary>
        /// Public and non-public instance members are included, so designer controls and private
        /// handlers can be reached by name.
        /// </summary>
        const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;

        /// <summary>
        /// An unknown field name makes GetField return null, so a renamed field fails here with a
        /// NullReferenceException.
        /// </summary>
        static object Get(object o, string name) { return o.GetType().GetField(name, Any).GetValue(o); }
        static void Set(object o, string name, object v) { o.GetType().GetField(name, Any).SetValue(o, v); }

        /// <summary>Template in the editor, data as if opened with File > Open, then File > Parse.</summary>
        static Xi Run(Model model, string template, string data)
        {
            var xi = new Xi(model);
            ((RichTextBox)Get(xi, "richTextBox1")).Text = template;
            // The data string goes into the tokenizer, not the editor, so Parse reads it in place
            // of a file's contents.
            Set(Get(xi, "tokenizer"), "data", data);
            Set(xi, "file_is_loaded", true);
            // The handler is invoked with a null sender, as no menu item raises it here.
            xi.GetType().GetMethod("parseFileToolStripMenuItem_Click", Any).Invoke(xi, new object[] { null, EventArgs.Empty });
            Set(xi, "template_is_changed", false);
            return xi;
        }

        static void WithView(Action<OpenGLControlProfessional> test)
        {
            Form f;
            var view = Views.Open(out f, 100, 100);
            // The form is disposed even when an assertion inside the test throws.
            try { test(view); }
            finally { f.Dispose(); }
        }

        [Fact]
        public void TemplateAddsAPointForEachMatchingRecord()
        {
            WithView(view =>
            {
                string template = "separator ,\n" +
                                  "if token :: \"P\"   # a point record: P,x,y,z in metres\n" +
                                  "  advance 1\n" +
                                  "  Point.x = token * 1000\n" +
                                  "  Point.y = token.1 * 1000\n" +
                                  "  Point.z = token.2 * 1000\n" +
                                  "  add Point\n" +
                                  "end";
                // Only the two P rows match. After advance 1, token is 1, token.1 is 2 and token.2
                // is 3, so the first point is 1000, 2000, 3000. The row 4,5,0.5 gives 4000, 5000,
                // 500, so the largest y is 5000.
                Xi xi = Run(view.model, template, "P,1,2,3\nQ,9,9,9\nP,4,5,0.5\n");
                try
                {
                    Assert.Equal("Finished parsing!", ((StatusStrip)Get(xi, "statusStrip1")).Items[0].Text);
                    var pts = view.model.points.entities.Cast<Point>().Select(p => p.Vertex1).ToArray();
                    Assert.Equal(new[] { new float[] { 1000, 2000, 3000 }, new float[] { 4000, 5000, 500 } }, pts);
                    Assert.Equal(5000, view.model.globalMax[1]);
                }
                finally { xi.Dispose(); }

                // An assignment of one number may open the template.
                xi = Run(view.model, "Point.z = 7\nseparator ,\nPoint.x = token\nadd Point", "1,2");
                try
                {
                    Assert.Equal("Finished parsing!", ((StatusStrip)Get(xi, "statusStrip1")).Items[0].Text);
                    // Both runs share view.model, so Skip(2) passes over the two points from the
                    // first run.
                    Assert.Equal(new[] { 7f, 7f }, view.model.points.entities.Cast<Point>().Skip(2).Select(p => p.Vertex1[2]));
                }
                finally { xi.Dispose(); }
            });
        }

        [Fact]
        public void TemplateErrorIsReportedAtItsLine()
        {
            WithView(view =>
            {
                Xi xi = Run(view.model, "separator ,\nPoint.q = token + 1\nadd Point", "1,2,3");
                try
                {
                    object parser = Get(xi, "parser");
                    var box = (RichTextBox)Get(xi, "richTextBox1");
                    Assert.Equal(-1, (int)Get(parser, "state"));
                    // Line numbers count from zero, so 1 is the template's second line.
                    Assert.Equal(1, (int)Get(parser, "line"));
                    Assert.Equal("Point variable name expected", ((StatusStrip)Get(xi, "statusStrip1")).Items[0].Text);
                    // The caret sits 6 characters into that line, just past "Point.", where the
                    // unknown name q begins.
                    Assert.Equal(box.GetFirstCharIndexFromLine(1) + 6, box.SelectionStart);
                    Assert.Empty(view.model.points.entities);
                }
                finally { xi.Dispose(); }

                // Records read with '@' need an add or keep, also when the template ends on a blank line.
                xi = Run(view.model, "separator ,\nPoint.x = Point.x@1 + token\n", "1,2,3");
                try
                {
                    Assert.Equal(-1, (int)Get(Get(xi, "parser"), "state"));
                    Assert.Equal("Point records can not be used if they are not recorded using 'add' or 'keep'", ((StatusStrip)Get(xi, "statusStrip1")).Items[0].Text);
                }
                finally { xi.Dispose(); }
            });
        }
    }
}
