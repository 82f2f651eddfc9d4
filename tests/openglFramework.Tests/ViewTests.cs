/*
 * Views holds the setup shared by the view tests in this and the other test classes. It gives a
 * shown form hosting an OpenGLControlProfessional, a message pump, a panel put into the model with
 * its display lists built, and mouse events sent to the view's protected handlers by reflection.
 * ViewTests uses these helpers to check three things: that DrawScene paints the panel's colour,
 * that a click picks the panel and a background click clears the selection, and how zoom-window
 * drags set zoomRect.
 */
using System.Drawing;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using OpenGL;
using openglFramework;
using openglFramework.Standard;
using Xunit;

namespace openglFramework.Tests
{
    /// <summary>A professional view on a shown form, as MainForm hosts it.</summary>
    static class Views
    {
        public static OpenGLControlProfessional Open(out Form form, int w, int h)
        {
            // The client area is 20 pixels larger each way than the view placed at the origin, so
            // the whole view fits inside it.
            form = new Form { ClientSize = new Size(w + 20, h + 20) };
            var view = new OpenGLControlProfessional { Location = new System.Drawing.Point(0, 0), Size = new Size(w, h) };
            form.Controls.Add(view);
            // Show, then Pump, so the form and view handle their pending messages before any test
            // draws or clicks.
            form.Show();
            Pump();
            return view;
        }

        public static void Pump()
        {
            // Ten rounds of DoEvents, each followed by a 10 ms sleep: at least 100 ms a call.
            for (int i = 0; i < 10; i++) { Application.DoEvents(); Thread.Sleep(10); }
        }

        /// <summary>A 10 x 10 panel in the XY plane, filled into the model as modDrawings does.</summary>
        public static Quad AddPanel(OpenGLControlProfessional view, Color color)
        {
            var q = new Quad(new float[] { 0, 0, 0 }, new float[] { 10, 0, 0 }, new float[] { 10, 10, 0 }, new float[] { 0, 10, 0 }, color, Color.Black);
            view.model.panels.entities.Add(q);
            // Display lists belong to the OpenGL context that is current, so the view's context is
            // made current before they are formed.
            view.MakeRenderingContextCurrent();
            view.model.UpdateModelSize();
            view.model.FormAllDisplayLists();
            view.ShadingMode = OpenGLControl.shadingType.Filled;
            view.TopView();
            return q;
        }

        public static void Mouse(Control c, string name, int x, int y)
        {
            // The left button, one click and no wheel delta.
            c.GetType().GetMethod(name, BindingFlags.NonPublic | BindingFlags.Instance)
                .Invoke(c, new object[] { new MouseEventArgs(MouseButtons.Left, 1, x, y, 0) });
        }

        public static void Click(Control c, int x, int y)
        {
            // Down and up at the same point, with no move between them.
            Mouse(c, "OnMouseDown", x, y);
            Mouse(c, "OnMouseUp", x, y);
        }
    }

    public class ViewTests
    {
        [Fact]
        public void DrawScene_PaintsThePanelColour()
        {
            Form f;
            var view = Views.Open(out f, 200, 200);
            try
            {
                Views.AddPanel(view, Color.FromArgb(200, 40, 120));
                view.DrawScene(1f, false);
                byte[] px = new byte[4];
                gl.ReadBuffer(gl.GL_BACK);
                gl.PixelStorei(gl.GL_PACK_ALIGNMENT, 1);
                // One pixel at the centre of the 200 x 200 view, where the panel lies.
                gl.ReadPixels(100, 100, 1, 1, gl.GL_RGBA, gl.GL_UNSIGNED_BYTE, px);
                Assert.Equal(new byte[] { 200, 40, 120 }, new[] { px[0], px[1], px[2] });
            }
            finally { f.Dispose(); }
        }

        [Fact]
        public void PickSelectsThePanelAndBackgroundClickClears()
        {
            Form f;
            var view = Views.Open(out f, 300, 200);
            try
            {
                Quad q = Views.AddPanel(view, Color.Red);
                view.model.DisplayListMode(false);
                view.action = OpenGLControl.actionType.SelectVisibleByPick;
                Views.Pump();

                // The centre of the 300 x 200 view hits the panel; x 10, at the left edge, hits
                // only background.
                Views.Click(view, 150, 100);
                Assert.Equal(new object[] { q }, view.selItems.ToArray());

                Views.Click(view, 10, 100);
                Assert.Empty(view.selItems);
                // A background click also clears the entity's own Selected flag.
                Assert.False(q.Selected);
            }
            finally { f.Dispose(); }
        }

        [Fact]
        public void ZoomWindowDragsNarrowTheZoomRect()
        {
            Form f;
            var view = Views.Open(out f, 400, 200);
            try
            {
                view.action = OpenGLControl.actionType.ZoomWindow;
                // A 200 x 50 box is widened to the 2:1 viewport about its centre.
                Views.Mouse(view, "OnMouseDown", 100, 50);
                Views.Mouse(view, "OnMouseUp", 300, 100);
                Views.Pump();
                // Mouse y counts from the top and the rectangle from the bottom, so the box spans
                // y 100 to 150, centred on 125. Widened to 2:1, a width of 200 needs a height of
                // 100, so y runs from 75 to 175.
                Assert.Equal(new RectangleF(100, 75, 200, 100), view.zoomRect);
                // The next box is in pixels of the zoomed view: its upper left quarter.
                Views.Mouse(view, "OnMouseDown", 0, 0);
                Views.Mouse(view, "OnMouseUp", 200, 100);
                Views.Pump();
                // The zoomed view shows 200 x 100 units in 400 x 200 pixels, half a unit a pixel.
                // So x 0 to 200 maps to 100 to 200, and the top half of y 75 to 175 is 125 to 175.
                Assert.Equal(new RectangleF(100, 125, 100, 50), view.zoomRect);
            }
            finally { f.Dispose(); }
        }
    }
}
