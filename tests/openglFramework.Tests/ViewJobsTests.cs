/*
 * Drives a shown professional view through its non-public handlers by reflection. It covers the
 * DXF, binary STL and OBJ importers, fed from text written into a shared temporary folder, key
 * presses sent to OnKeyUp, mouse drags and clicks for picking, the animated sea, and the rendering
 * options. The rendering checks draw one frame into the back buffer with Frame and count the
 * pixels of an exact colour, comparing frames from before and after an option is switched.
 * WithView opens the form and disposes it even when an assertion throws, and Views from ViewTests
 * supplies the form, panel, message-pumping and mouse helpers.
 */
using System;
using System.Collections;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using OpenGL;
using openglFramework;
using openglFramework.Charts;
using openglFramework.Standard;
using Xunit;

namespace openglFramework.Tests
{
    /// <summary>The view's own jobs: import, keys, picking, sea and the rendering options.</summary>
    public class ViewJobsTests
    {
        /// <summary>
        /// Public and non-public instance members: Call reaches protected handlers such as OnKeyUp
        /// as well as the non-public readers and writers, and CreateInstance can use a non-public
        /// constructor.
        /// </summary>
        const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;

        /// <summary>
        /// All files go to one viewjobs folder under the temporary path and are overwritten on each
        /// run, so a relative mtllib line in an OBJ file finds its MTL file beside it.
        /// </summary>
        static string Temp(string name, string text)
        {
            string dir = Path.Combine(Path.GetTempPath(), "viewjobs");
            Directory.CreateDirectory(dir);
            string file = Path.Combine(dir, name);
            File.WriteAllText(file, text);
            return file;
        }

        /// <summary>
        /// Returns whatever the method returns, so callers cast the readers' results to bool.
        /// </summary>
        static object Call(object o, string name, params object[] args)
        {
            return o.GetType().GetMethod(name, Any).Invoke(o, args);
        }

        /// <summary>
        /// Only the key-up handler is called, and modifiers travel in the Keys value, as in
        /// Keys.Control | Keys.A.
        /// </summary>
        static void Key(Control view, Keys k)
        {
            Call(view, "OnKeyUp", new KeyEventArgs(k));
        }

        static void WithView(int w, int h, Action<OpenGLControlProfessional> test)
        {
            Form f;
            var view = Views.Open(out f, w, h);
            try { test(view); }
            finally { f.Dispose(); }
        }

        /// <summary>The whole frame, drawn without swapping, as RGBA rows from the bottom.</summary>
        static byte[] Frame(OpenGLControlProfessional view)
        {
            view.DrawScene(1f, false);
            // Four bytes a pixel in RGBA order; a pack alignment of 1 keeps the rows tightly
            // packed whatever the width.
            byte[] px = new byte[view.Width * view.Height * 4];
            gl.ReadBuffer(gl.GL_BACK);
            gl.PixelStorei(gl.GL_PACK_ALIGNMENT, 1);
            gl.ReadPixels(0, 0, view.Width, view.Height, gl.GL_RGBA, gl.GL_UNSIGNED_BYTE, px);
            return px;
        }

        /// <summary>
        /// Red, green and blue must match exactly and alpha is ignored, so blended edge pixels of a
        /// slightly different shade are not counted.
        /// </summary>
        static int Count(byte[] px, Color c)
        {
            int n = 0;
            for (int i = 0; i < px.Length; i += 4)
                if (px[i] == c.R && px[i + 1] == c.G && px[i + 2] == c.B) n++;
            return n;
        }

        /// <summary>
        /// A minimal DXF file: only an ENTITIES section and EOF, with each group code on its own
        /// line before its value.
        /// </summary>
        static string Dxf(params string[] entities)
        {
            return "  0\nSECTION\n  2\nENTITIES\n" + string.Concat(entities) + "  0\nENDSEC\n  0\nEOF\n";
        }

        /// <summary>
        /// Two LINE entities on layer 0 with colour codes 1 and 5, one from the origin to (100, 0,
        /// 0) and one to (0, 60, 0).
        /// </summary>
        const string Lines = "  0\nLINE\n  8\n0\n 62\n1\n 10\n0\n 20\n0\n 30\n0\n 11\n100\n 21\n0\n 31\n0\n" +
                             "  0\nLINE\n  8\n0\n 62\n5\n 10\n0\n 20\n0\n 30\n0\n 11\n0\n 21\n60\n 31\n0\n";
        /// <summary>
        /// An ARC centred at (50, 30, 0) with radius 20, running from 0 to 180 degrees, then two
        /// 3DFACEs. The first has four distinct corners. The second has its third and fourth
        /// corners both at (50, -40, 20), and the import turns these into a Quad and a Triangle.
        /// </summary>
        const string ArcAndFaces = "  0\nARC\n  8\n0\n 62\n3\n 10\n50\n 20\n30\n 30\n0\n 40\n20\n 50\n0\n 51\n180\n" +
            "  0\n3DFACE\n  8\n0\n 62\n2\n 10\n0\n 20\n0\n 30\n0\n 11\n100\n 21\n0\n 31\n0\n 12\n100\n 22\n60\n 32\n40\n 13\n0\n 23\n60\n 33\n40\n" +
            "  0\n3DFACE\n  8\n0\n 62\n4\n 10\n0\n 20\n0\n 30\n0\n 11\n100\n 21\n0\n 31\n0\n 12\n50\n 22\n-40\n 32\n20\n 13\n50\n 23\n-40\n 33\n20\n";

        [Fact]
        public void DxfImportSizesAndFitsTheViewAndArcsExportBack()
        {
            string file = Temp("sample.dxf", Dxf(Lines, ArcAndFaces));
            WithView(300, 200, view =>
            {
                Assert.True((bool)Call(view, "ReadDXF", file));
                view.ZoomFit();
                Assert.Equal(new[] { typeof(Line), typeof(Line), typeof(Arc), typeof(Quad), typeof(Triangle) },
                             view.entities.Cast<object>().Select(e => e.GetType()));
                // The model measures the imported entities, so the fit is on them.
                Assert.Equal(new float[] { 0, -40, 0 }, view.model.globalMin);
                // Traced from the data: x reaches 100 and y reaches 60 through the lines and the
                // first face, z reaches 40 through that face, and y falls to -40 through the
                // second face.
                Assert.Equal(new float[] { 100, 60, 40 }, view.model.globalMax);
                // The fit must have moved the zoom rectangle away from the full viewport.
                Assert.NotEqual(view.viewportRect, view.zoomRect);

                string back = Path.ChangeExtension(file, ".out.dxf");
                view.WriteDXF(back);
                view.entities.Clear();
                Call(view, "ReadDXF", back);
                // After writing and reading again there is still one arc with its centre, and
                // still five entities, so the triangle is neither dropped nor turned into a quad.
                var arc = view.entities.OfType<Arc>().Single();
                Assert.Equal(new float[] { 50, 30, 0 }, new[] { arc.CenterX, arc.CenterY, arc.CenterZ });
                Assert.Equal(5, view.entities.Count);
            });
        }

        [Fact]
        public void BinaryStlImportThroughItsOptionsDialogWritesBackTheSameFacets()
        {
            // A tetrahedron with red, green, blue and uncoloured facets, after a header of 40 "é"
            // in UTF-8: 80 bytes, but 40 characters.
            float[][] v = { new float[] { 0, 0, 0 }, new float[] { 40, 0, 0 }, new float[] { 0, 40, 0 }, new float[] { 0, 0, 40 } };
            // Corner indices into v; the fourth facet repeats the first one's corners but has no
            // colour.
            int[][] f = { new[] { 0, 2, 1 }, new[] { 0, 1, 3 }, new[] { 0, 3, 2 }, new[] { 0, 2, 1 } };
            float[][] n = { new float[] { 0, 0, -1 }, new float[] { 0, -1, 0 }, new float[] { -1, 0, 0 }, new float[] { 0, 0, -1 } };
            // 15-bit colour words: red in bits 0 to 4, green in 5 to 9, blue in 10 to 14, and 0
            // for none.
            ushort[] c = { 31, 31 << 5, 31 << 10, 0 };
            var ms = new MemoryStream();
            var bw = new BinaryWriter(ms);
            bw.Write(System.Text.Encoding.UTF8.GetBytes(new string('é', 40)));
            // An int literal, so the BinaryWriter writes the facet count as four bytes.
            bw.Write(4);
            for (int i = 0; i < 4; i++)
            {
                // Each record holds the normal, the three corners (twelve floats in all) and the
                // colour word: 50 bytes.
                foreach (float x in n[i].Concat(v[f[i][0]]).Concat(v[f[i][1]]).Concat(v[f[i][2]])) bw.Write(x);
                bw.Write(c[i]);
            }
            string file = Path.Combine(Path.GetTempPath(), "viewjobs", "tetra.stl");
            Directory.CreateDirectory(Path.GetDirectoryName(file));
            File.WriteAllBytes(file, ms.ToArray());

            WithView(200, 200, view =>
            {
                // The options dialog is modal: its OK button is clicked once it shows. A message
                // box (the file refused) is closed, so the test fails rather than waits.
                var t = new Timer { Interval = 50 };
                t.Tick += delegate
                {
                    // The forms are copied into an array first, because closing a form changes
                    // Application.OpenForms during the loop.
                    foreach (Form o in Application.OpenForms.Cast<Form>().Where(o => o.Modal).ToArray())
                        if (o is StlImportOptions) ((Button)o.AcceptButton).PerformClick(); else o.Close();
                };
                t.Start();
                Assert.True((bool)Call(view, "ReadBinarySTL", file));
                t.Dispose();
                // The whole file becomes one StlModel entity.
                Assert.IsType<StlModel>(view.entities.Cast<object>().Single());

                string back = Path.ChangeExtension(file, ".out.stl");
                Call(view, "WriteBinarySTL", back);
                // Only the bytes from 80 on are compared, so the header is not checked. a.Length -
                // 82 drops the last facet's zero colour word, and 6930 takes its place.
                byte[] a = File.ReadAllBytes(file), b = File.ReadAllBytes(back);
                // The uncoloured facet comes back in the default colour, YellowGreen: 18 + 24<<5 + 6<<10.
                Assert.Equal(a.Skip(80).Take(a.Length - 82).Concat(BitConverter.GetBytes((ushort)6930)), b.Skip(80));
            });
        }

        [Fact]
        public void ObjImportColoursEachGroupFromItsMtlFile()
        {
            // Two materials with diffuse colours; the first also carries an Ns line.
            Temp("box.mtl", "newmtl red\nKd 1.0 0.0 0.0\nNs 100\n\nnewmtl blue\nKd 0.0 0.0 1.0\n\n");
            // Two groups, each with four vertices and two faces. Face indices count across the
            // whole file, so the side uses 5 to 8.
            string file = Temp("box.obj", "mtllib ./box.mtl\ng top\nv 0 0 10\nv 20 0 10\nv 20 20 10\nv 0 20 10\nusemtl red\nf 1 2 3\nf 1 3 4\n" +
                                          "g side\nv 0 0 0\nv 20 0 0\nv 20 0 10\nv 0 0 10\nusemtl blue\nf 5 6 7\nf 5 7 8\n");
            WithView(200, 200, view =>
            {
                Assert.True((bool)Call(view, "ReadOBJ", file));
                var meshes = view.entities.Cast<MeshSmooth>().ToArray();
                // One mesh for each group, in file order, named from its g line and coloured from
                // the material it uses.
                Assert.Equal(new[] { "top", "side" }, meshes.Select(m => m.Name));
                Assert.Equal(new[] { Color.Red.ToArgb(), Color.Blue.ToArgb() }, meshes.Select(m => m.Color.ToArgb()));
            });
        }

        [Fact]
        public void SmoothingAngleKeepsTheAveragedNormalsOneAVertex()
        {
            // A roof of two faces meeting at a ridge, its four vertices shared.
            string file = Temp("roof.obj", "g roof\nv 0 0 0\nv 10 0 0\nv 10 5 5\nv 0 5 5\nv 10 10 0\nv 0 10 0\nf 1 2 3\nf 1 3 4\nf 4 3 5\nf 4 5 6\n");
            WithView(200, 200, view =>
            {
                Assert.True((bool)Call(view, "ReadOBJ", file));
                var mesh = view.entities.Cast<MeshSmooth>().Single();
                // The two slopes have normals along (0, -1, 1) and (0, 1, 1), 90 degrees apart and
                // beyond the 30-degree smoothing angle, yet the number of normals must still equal
                // the number of vertices.
                mesh.NormalsAveraging = MeshSmooth.normalAveragingType.Averaged;
                mesh.SmoothingAngle = 30;
                Assert.Equal(mesh.nVertices, mesh.nNormals);
            });
        }

        [Fact]
        public void KeysSelectDuplicateInvertDeleteAndZoom()
        {
            string file = Temp("lines.dxf", Dxf(Lines));
            WithView(200, 200, view =>
            {
                Call(view, "ReadDXF", file);
                // Ctrl+A selects both lines, and Ctrl+D copies the selection.
                Key(view, Keys.Control | Keys.A);
                Key(view, Keys.Control | Keys.D);
                // Copies are moved by (50, 100, 50) and the originals are deselected.
                var all = view.entities.Cast<Line>().ToArray();
                // The copies follow the two originals, so all[2] is the copy of the line from the
                // origin to (100, 0, 0).
                Assert.Equal(4, all.Length);
                Assert.Equal(new float[,] { { 50, 100, 50 }, { 150, 100, 50 } }, all[2].Vertices);
                Assert.All(all, e => Assert.False(e.Selected));

                all[0].Selected = true;
                Key(view, Keys.Control | Keys.I);
                Key(view, Keys.Delete);
                Assert.Equal(new[] { all[0] }, view.entities.Cast<Line>());

                // Ctrl+Subtract narrows the zoom rectangle. Two presses of Ctrl+Add then widen it
                // past where it started, so a single press is not checked to undo the first
                // exactly.
                float w = view.zoomRect.Width;
                Key(view, Keys.Control | Keys.Subtract);
                Assert.True(view.zoomRect.Width < w);
                Key(view, Keys.Control | Keys.Add);
                Key(view, Keys.Control | Keys.Add);
                Assert.True(view.zoomRect.Width > w);
            });
        }

        [Fact]
        public void BoxSelectsEveryGroupAndAClickPicksAnFeQuad()
        {
            WithView(300, 200, view =>
            {
                // In the XY plane, the panel spans x 0 to 10 and the FE quad spans x 20 to 30.
                Quad panel = Views.AddPanel(view, Color.Red);
                var fe = new Quad(new float[] { 20, 0, 0 }, new float[] { 30, 0, 0 }, new float[] { 30, 10, 0 }, new float[] { 20, 10, 0 }, Color.Blue, Color.Black);
                view.model.FEQuads.entities.Add(fe);
                // The model is measured again once the FE quad is in.
                view.model.UpdateModelSize();
                view.model.DisplayListMode(false);
                view.model.FEQuads.list_mode = false;
                view.TopView();
                view.action = OpenGLControl.actionType.SelectVisibleByPick;
                // Pumping lets the form handle pending messages before the mouse events are sent.
                Views.Pump();

                // Dragging from (5, 5) to (295, 195) boxes nearly all of the 300 x 200 view,
                // catching the panel and the FE quad, in that order.
                Views.Mouse(view, "OnMouseDown", 5, 5);
                Views.Mouse(view, "OnMouseMove", 295, 195);
                Views.Mouse(view, "OnMouseUp", 295, 195);
                Assert.Equal(new object[] { panel, fe }, view.selItems.ToArray());

                // The FE quad fills the right of the view, the panel the left.
                Views.Click(view, 250, 100);
                // A single click replaces the box selection rather than adding to it.
                Assert.Equal(new object[] { fe }, view.selItems.ToArray());
            });
        }

        [Fact]
        public void CtrlPBuildsTheSeaAndSpacePlaysIt()
        {
            WithView(200, 200, view =>
            {
                Views.AddPanel(view, Color.Red);
                // Ctrl+P builds sixteen seas. Space starts the animation timer, and a second press
                // stops it.
                Key(view, Keys.Control | Keys.P);
                Assert.Equal(16, view.seas.Count);
                Key(view, Keys.Space);
                Assert.True(view.animationTimer.Enabled);
                object first = view.sea;
                // Each Pump takes at least 100 ms, so the loop waits at least two seconds for a
                // timer tick to change the current sea.
                for (int i = 0; i < 20 && view.sea == first; i++) Views.Pump();
                Assert.NotSame(first, view.sea);
                Key(view, Keys.Space);
                Assert.False(view.animationTimer.Enabled);
            });
        }

        [Fact]
        public void TransparentShadowDarkensTheGroundUnderTheEntities()
        {
            string file = Temp("faces.dxf", Dxf(ArcAndFaces));
            WithView(200, 200, view =>
            {
                Call(view, "ReadDXF", file);
                view.BackgroundMode = OpenGLControl.backgroundType.None;
                view.ShadingMode = OpenGLControl.shadingType.Filled;
                // The entities are drawn filled with no background, and this plain frame must have
                // no mid-grey pixels at all.
                byte[] plain = Frame(view);
                view.ShadowMode = OpenGLControl.shadowType.Transparent;
                view.TransparencyAmount = 50;
                byte[] shadow = Frame(view);
                // Black at alpha 0.5 over the white background.
                Assert.Equal(0, Count(plain, Color.FromArgb(127, 127, 127)) + Count(plain, Color.FromArgb(128, 128, 128)));
                // Half-transparent black over white gives 255 * 0.5 = 127.5, so both 127 and 128
                // are counted; over 100 such pixels must appear.
                Assert.True(Count(shadow, Color.FromArgb(127, 127, 127)) + Count(shadow, Color.FromArgb(128, 128, 128)) > 100);
            });
        }

        [Fact]
        public void BitmapBackgroundShowsTheNewImage()
        {
            string file = Path.Combine(Path.GetTempPath(), "viewjobs", "bg.png");
            Directory.CreateDirectory(Path.GetDirectoryName(file));
            using (var bmp = new Bitmap(64, 64))
            {
                // A 64 x 64 image of one colour.
                using (var g = Graphics.FromImage(bmp)) g.Clear(Color.FromArgb(10, 200, 30));
                bmp.Save(file);
            }
            WithView(200, 200, view =>
            {
                view.NewBackgroundBitmap(file);
                // At least 38,000 of the 40,000 pixels must show the image colour, which leaves
                // about 2,000 for the corner icon.
                view.BackgroundMode = OpenGLControl.backgroundType.Bitmap;
                // All but the UCS icon in the corner.
                Assert.True(Count(Frame(view), Color.FromArgb(10, 200, 30)) > 200 * 190);
            });
        }

        [Fact]
        public void LabelsNormalsNodesAndChartsDrawWhenShown()
        {
            WithView(300, 300, view =>
            {
                Views.AddPanel(view, Color.White);
                view.BackgroundMode = OpenGLControl.backgroundType.None;
                view.ShadingMode = OpenGLControl.shadingType.Wireframe;
                // Built from the label type's name, with the Any flags; the constructor is given
                // 5, 5, 0, the text MMMM and 20.
                var leader = Activator.CreateInstance(typeof(Labels.TextOnly).Assembly.GetType("openglFramework.Labels.LeaderAndText"),
                                                      Any, null, new object[] { 5f, 5f, 0f, "MMMM", 20 }, null);
                view.labels.Add(leader);
                view.nodeColor = Color.Lime;
                // One 10 x 10 chart with a single plot of three points, at (2, 2), (5, 5) and (8,
                // 8), each with colIndex 1.
                view.charts = new Charts.Charts();
                var chart = new Chart { chaXMax = 10, chaYMax = 10 };
                chart.plots.Add(new Plot { xValues = new float[] { 2, 5, 8 }, yValues = new float[] { 2, 5, 8 }, colIndex = new[] { 1, 1, 1 } });
                view.charts.Add(chart);

                byte[] off = Frame(view);
                // With every extra off, the frame must hold no black at all, so any black pixel
                // later comes from the option under test.
                Assert.Equal(0, Count(off, Color.Black));
                view.ShowLabels = true;
                Assert.True(Count(Frame(view), Color.Black) > 30);
                view.ShowLabels = false;

                view.ShowNormals = true;
                // The normals must add red pixels to whatever red the plain frame already has.
                Assert.True(Count(Frame(view), Color.Red) > Count(off, Color.Red));
                view.ShowNormals = false;
                view.ShowNodes = true;
                // At least nine lime pixels for each of the panel's four corners.
                Assert.True(Count(Frame(view), Color.Lime) >= 4 * 9);
                view.ShowNodes = false;
                view.ShowProgress = true;
                // With ShowProgress on, exactly three pixels are pure blue, as many as the plot
                // has points.
                Assert.Equal(3, Count(Frame(view), Color.Blue));
            });
        }

        [Fact]
        public void TextDrawsInEveryViewWhateverItsModelIndex()
        {
            // Each view's model takes the next index and its display-list block; a block on the
            // font lists would wipe the text from every view after it.
            for (int i = 0; i < 32; i++)
                WithView(120, 60, view =>
                {
                    Views.AddPanel(view, Color.White);
                    view.BackgroundMode = OpenGLControl.backgroundType.None;
                    view.labels.Add(Activator.CreateInstance(typeof(Labels.TextOnly).Assembly.GetType("openglFramework.Labels.LeaderAndText"),
                                                             Any, null, new object[] { 5f, 5f, 0f, "MMMM", 20 }, null));
                    view.ShowLabels = true;
                    // Every one of the 32 views, each disposed before the next opens, must still
                    // show the label text.
                    Assert.True(Count(Frame(view), Color.Black) > 30);
                });
        }

        [Fact]
        public void BackFaceCullingHidesAPanelSeenFromBehind()
        {
            WithView(200, 200, view =>
            {
                // BottomView shows the panel from below, its back side. With culling off, over
                // 1000 of the 40,000 pixels show its colour; with culling on, none do.
                Views.AddPanel(view, Color.FromArgb(200, 40, 120));
                view.BottomView();
                Assert.True(Count(Frame(view), Color.FromArgb(200, 40, 120)) > 1000);
                view.BackFaceCulling = true;
                Assert.Equal(0, Count(Frame(view), Color.FromArgb(200, 40, 120)));
            });
        }
    }
}
