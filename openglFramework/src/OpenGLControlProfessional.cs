/*
 * Extends the standard OpenGL control with a projected ground shadow, a textured background,
 * screen capture to the clipboard, and geometry import and export for DXF, binary STL, IGES and
 * OBJ files. OpenGLSetup builds a planar shadow matrix once, and DrawShadow reuses it every frame.
 * In transparent mode, when the context has stencil bits, DrawShadow uses two stencil passes so
 * overlapping shadow polygons darken the scene only once. Export and Import pick a format from the
 * dialog's filter index and call one writer or reader. Each reader hands its geometry to the
 * shared entities collection, directly or through AddEntity, then refreshes refinement and model
 * size, and Import zooms to fit only when the reader reports success.
 */
using System;
using System.IO;
using System.ComponentModel;
using System.Globalization;
using System.Collections;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Imaging;
using openglFramework.Standard;
using openglFramework.Iges;
using openglFramework.Geometry;

namespace openglFramework
{
    public class OpenGLControlProfessional : OpenGLControlStandard 
    {
        /// <summary>
        /// These constants carry the OpenGL enumerant values for the states, buffers and primitives
        /// they name, so calls through OpenGL.gl can pass them as plain ints.
        /// </summary>
        private const int GL_STENCIL_TEST = 2960;
        private const int GL_STENCIL_BUFFER_BIT = 1024;
        private const int GL_ALWAYS = 519;
        private const int GL_EQUAL = 514;
        private const int GL_KEEP = 7680;
        private const int GL_REPLACE = 7681;
        private const int GL_CULL_FACE = 2884;
        private const int GL_DEPTH_TEST = 2929;
        private const int GL_LIGHTING = 2896;
        private const int GL_BLEND = 3042;
        private const int GL_SRC_ALPHA = 770;
        private const int GL_ONE_MINUS_SRC_ALPHA = 771;
        private const int GL_FRONT = 1028;
        private const int GL_FILL = 6914;
        private const int GL_QUADS = 7;
        private const int GL_POLYGON = 9;
        private const int GL_MODELVIEW = 5888;
        private const int GL_TEXTURE_2D = 3553;

        /// <summary>
        /// Percentage opacity of the stencil-mode shadow. DrawShadow divides it by 100, so the
        /// default 40 gives an alpha of 0.4. No range check is made on it.
        /// </summary>
        protected int transparencyAmount = 40;
        /// <summary>
        /// Colour for new STL models, and for imported STL triangles whose colour word decodes to
        /// black.
        /// </summary>
        protected Color defaultSTLColor = Color.YellowGreen;
        /// <summary>
        /// Background image loaded from embedded resources in OpenGLSetup. NewBackgroundBitmap
        /// replaces it with an image read from disk.
        /// </summary>
        protected Texture backgroundTexture = new Texture("Textures.background.tif", Texture.sourceType.Resources);
        /// <summary>
        /// Sixteen floats in OpenGL column-major order. MakeShadowMatrix fills them once, and
        /// DrawShadow multiplies them onto the modelview matrix each frame.
        /// </summary>
        private float[] shadowMatrix = new float[16];

        public OpenGLControlProfessional()
        {}

        protected override void OpenGLSetup()
        {   
            //Call the base class OpenGLSetup
            // We need to call it here since it sets up our OpenGL environment properly
            base.OpenGLSetup();

            // A fourth component of 0 makes this a direction, not a position: the light sits at
            // infinity along +Y, so the shadow is a parallel projection straight down onto the
            // plane.
            float[] lightPos = new float[4];
            lightPos[0] = 0.0f;
            lightPos[1] = 100.0f;
            lightPos[2] = 0.0f;
            lightPos[3] = 0.0f;

            // Three points, one per row, all with y = -50, so they span the horizontal plane y =
            // -50 that the shadow is flattened onto. Their order fixes the sign of the normal that
            // CalcNormal computes.
            float[,] groundPlane = new float[3,3];
            groundPlane[0,0] = -100.0f;
            groundPlane[0,1] = -50.0f;
            groundPlane[0,2] = -100.0f;
            
            groundPlane[1,0] = -100.0f;
            groundPlane[1,1] = -50.0f;
            groundPlane[1,2] = 100.0f;
            
            groundPlane[2,0] = 100.0f;
            groundPlane[2,1] = -50.0f;
            groundPlane[2,2] = 100.0f;

            // Calculate the shadow matrix
            MakeShadowMatrix(groundPlane, lightPos, ref shadowMatrix);
            
            // The resource texture is loaded once here. DrawBackground only binds it through its
            // Name.
            backgroundTexture.Load();
        }

        // How transparent the shadow is in transparency mode
		public int TransparencyAmount 
		{
            get {return transparencyAmount;}
			// Invalidate schedules a repaint, so the new opacity shows on the next frame.
			set { transparencyAmount = value; Invalidate();}
		}

        public Color DefaultSTLColor
        {
            get { return defaultSTLColor; }
            // Only later STL imports read this value. Triangles already imported keep their
            // colour.
            set { defaultSTLColor = value; }
        }

        // Read a new background image
        public void NewBackgroundBitmap(string filename)
        {
            // The previous texture object is simply replaced. The new one is read from the given
            // disk path and loaded before Invalidate triggers a repaint that binds it in
            // DrawBackground.
            backgroundTexture = new Texture(filename, Texture.sourceType.Disk);
            backgroundTexture.Load();
            Invalidate();
        } 

        protected override void DrawShadow()
        {
            // The stencil path runs only in transparent shadow mode and only when the context has
            // stencil bits. Otherwise the shadow is drawn as solid grey geometry straight into the
            // colour buffer.
            bool useStencil = (shadowMode == shadowType.Transparent && stencilBits > 0);

            // This solid shadow colour is used by the non-stencil path. The stencil path overrides
            // it with black, and its first pass masks colour writes anyway.
            OpenGL.gl.Color3ub(63, 63, 63);
            if(useStencil)
            {
                // Use stencil trick to avoid multiple blending of the shadow
                OpenGL.gl.Enable(GL_STENCIL_TEST);
                // Clearing the stencil to zero means only pixels covered by this frame's shadow
                // pass will equal 1 afterwards.
                OpenGL.gl.Clear(GL_STENCIL_BUFFER_BIT);

                // Flag the shadow generating polygons with a 1 in the stencil buffer
                OpenGL.gl.StencilFunc(GL_ALWAYS, 1, 1);
                // Every shadow fragment writes the reference value 1 whether it passes or fails. A
                // pixel covered by three overlapping triangles therefore still holds just 1.
                OpenGL.gl.StencilOp(GL_REPLACE, GL_REPLACE, GL_REPLACE);
                
                // Don't write to the color buffer
                OpenGL.gl.ColorMask(false, false, false, false);
                OpenGL.gl.Color3ub(0, 0, 0);
            }
            // Culling, depth testing and lighting are off, so every projected triangle reaches the
            // buffer in the flat shadow colour whatever its facing or depth. Only depth testing is
            // turned back on at the end of this method.
            OpenGL.gl.Disable(GL_CULL_FACE);
            OpenGL.gl.Disable(GL_DEPTH_TEST);
            OpenGL.gl.Disable(GL_LIGHTING);

            // The Push/Pop pair keeps the shadow transforms from leaking into the modelview matrix
            // used by the rest of the frame.
            OpenGL.gl.PushMatrix();

            // OpenGL post-multiplies, so vertices receive the scale, centring and two rotations
            // first and the shadow projection last. The model is posed first and then flattened
            // onto y = -50.
            OpenGL.gl.MultMatrixf(shadowMatrix);
            // rotAngle is held in radians and converted here, because Rotatef takes degrees.
            OpenGL.gl.Rotatef(MU.radToDeg(rotAngle), rotAxis.x, rotAxis.y, rotAxis.z);	
            OpenGL.gl.Rotatef(-90.0f,1.0f, 0.0f, 0.0f); //Rotate -90 degrees on the X axis
            // The model is centred and scaled by scaleTo100 before its entities draw their shadow
            // geometry, so the projected outline follows the same sizing.
            model.CenterTheModel();
            OpenGL.gl.Scalef(model.scaleTo100, model.scaleTo100, model.scaleTo100);
            // The foreach casts each item to EntityProfessional, so any other entity type in the
            // collection throws InvalidCastException here.
            foreach(EntityProfessional e in entities)
                e.DrawForShadow();

            OpenGL.gl.PopMatrix();

            if(useStencil)
            {
                // Accept the new color again
                OpenGL.gl.ColorMask(true, true, true, true);
                
                // Draw a quad over all the areas flagged by our shadow polygons.
                // Setup the stencil test to pass on areas with a one
                OpenGL.gl.StencilFunc(GL_EQUAL, 1, 1);
                // From here the stencil is read-only: the large polygon below touches only pixels
                // flagged 1, and each of them exactly once.
                OpenGL.gl.StencilOp(GL_KEEP, GL_KEEP, GL_KEEP);

                // Enable blending and draw a transparent quad over the scene
                OpenGL.gl.Enable(GL_BLEND);
                OpenGL.gl.BlendFunc(GL_SRC_ALPHA, GL_ONE_MINUS_SRC_ALPHA);
                // Black at alpha transparencyAmount/100. With SRC_ALPHA blending, each flagged
                // pixel keeps 1 - alpha of its colour, so the default 40 leaves 60 percent.
                OpenGL.gl.Color4f(0f, 0f, 0f, transparencyAmount/100f);
                OpenGL.gl.PolygonMode(GL_FRONT, GL_FILL);

                // Render, using the shadow color
                OpenGL.gl.Begin(GL_POLYGON);
                    // This square spans ±10000 at z = 0 under the restored modelview matrix. It
                    // must cover every flagged pixel, and the stencil test stops it from darkening
                    // anything else.
                    OpenGL.gl.Vertex3f(-10000.0f, -10000.0f, 0.0f);
                    OpenGL.gl.Vertex3f( 10000.0f, -10000.0f, 0.0f);
                    OpenGL.gl.Vertex3f( 10000.0f,  10000.0f, 0.0f);
                    OpenGL.gl.Vertex3f(-10000.0f,  10000.0f, 0.0f);
                OpenGL.gl.End();
                
                // Cleanup after ourselves
                OpenGL.gl.Disable(GL_BLEND);
                // Blend and stencil are turned off so later drawing in the frame is unaffected.
                // Depth testing is turned back on below for both paths.
                OpenGL.gl.Disable(GL_STENCIL_TEST);
            }
            
            OpenGL.gl.Enable(GL_DEPTH_TEST);
       }

       /// <summary>
       /// Builds the planar projection matrix that flattens points onto the plane through three
       /// given points, as seen from lightPos. The value dot is the plane equation evaluated at the
       /// light; with w = 0 the d term drops out. A worked case with the setup values, taking
       /// Vector.Cross as the usual cross product: the plane is (0, 1, 0, 50) and dot = 100. The
       /// matrix then maps (x, y, z, 1) to (100x, -5000, 100z, 100), which divides out to (x, -50,
       /// z). If dot were 0, the light would run parallel to the plane and w would become 0.
       /// </summary>
       private void MakeShadowMatrix(float[,] points, float[] lightPos, ref float[] destMat)
       {
            // planeCoeff holds a, b, c, d of ax + by + cz + d = 0. The first three come from
            // CalcNormal's unit normal, and d from the third point, which lies on the plane like
            // the other two.
            float[] planeCoeff = new float[4];

            // Find the plane equation coefficients
            // Find the first three coefficients the x,y,z normal of the plane
            CalcNormal(points, planeCoeff);

            // Find the last coefficient by back substitutions
            planeCoeff[3] = -(planeCoeff[0] * points[2,0] + 
                              planeCoeff[1] * points[2,1] + 
                              planeCoeff[2] * points[2,2]);

            // Dot product of plane and light position
            float dot = planeCoeff[0]*lightPos[0] +
                        planeCoeff[1]*lightPos[1] +
                        planeCoeff[2]*lightPos[2] +
                        planeCoeff[3]*lightPos[3];

            // Now do the projection
            // First row
            destMat[0]  = dot - lightPos[0] * planeCoeff[0];
            // Index 4 is row 0, column 1. OpenGL stores the matrix column by column, so element
            // (row, col) lives at row + 4 * col.
            destMat[4]  = 0.0f - lightPos[0] * planeCoeff[1];
            destMat[8]  = 0.0f - lightPos[0] * planeCoeff[2];
            destMat[12] = 0.0f - lightPos[0] * planeCoeff[3];

            // Second row
            destMat[1]  = 0.0f - lightPos[1] * planeCoeff[0];
            // The diagonal holds dot minus the light term. With the setup values, destMat[5] = 100
            // - 100 = 0, which erases the y coordinate, and destMat[13] = -100 * 50 = -5000 then
            // sets y to the plane height.
            destMat[5]  = dot - lightPos[1] * planeCoeff[1];
            destMat[9]  = 0.0f - lightPos[1] * planeCoeff[2];
            destMat[13] = 0.0f - lightPos[1] * planeCoeff[3];

            // Third row
            destMat[2]  = 0.0f - lightPos[2] * planeCoeff[0];
            destMat[6]  = 0.0f - lightPos[2] * planeCoeff[1];
            destMat[10] = dot - lightPos[2] * planeCoeff[2];
            destMat[14] = 0.0f - lightPos[2] * planeCoeff[3];

            // Fourth row
            destMat[3]  = 0.0f - lightPos[3] * planeCoeff[0];
            destMat[7]  = 0.0f - lightPos[3] * planeCoeff[1];
            destMat[11] = 0.0f - lightPos[3] * planeCoeff[2];
            // When lightPos[3] is 0, destMat[15] stays equal to dot. That gives the constant w of
            // 100 in the worked example.
            destMat[15] = dot - lightPos[3] * planeCoeff[3];
        }

        /// <summary>
        /// Computes a unit normal from two edges of the triangle p0, p1, p2; their winding sets its
        /// direction. For the setup plane, the edges (0, 0, -200) and (-200, 0, 0) give (0, 40000,
        /// 0), which normalizes to (0, 1, 0). Only dest[0..2] are written. Three collinear points
        /// would give a zero vector to Normalize.
        /// </summary>
        private void CalcNormal(float[,] p, float[] dest)
        {
            Vector v1 = new Vector(0.0f, 0.0f, 0.0f);
            Vector v2 = new Vector(0.0f, 0.0f, 0.0f);

            v1.x = p[0,0] - p[1,0];
            v1.y = p[0,1] - p[1,1];
            v1.z = p[0,2] - p[1,2];

            v2.x = p[1,0] - p[2,0];
            v2.y = p[1,1] - p[2,1];
            v2.z = p[1,2] - p[2,2];

            Vector n = new Vector(0.0f, 0.0f, 0.0f);
            n = Vector.Cross(v1, v2);
            n.Normalize();
            dest[0] = n.x;
            dest[1] = n.y;
            dest[2] = n.z;
        }

        protected override void DrawBackground()
        {
            // Only Bitmap mode draws the texture here. Every other mode goes to the base class.
            if(backgroundMode == backgroundType.Bitmap)
            {
                // Background and zoom are currently unrelated
                int w = Width + 4;
                // The quad is a square of side max(w, h) centred on the widened control size, so
                // the image keeps its aspect and overflows the shorter side. For an 800 x 600
                // control: w = 804, h = 604, origin (402, 302) and maxDim 804, so x spans 0..804
                // and y spans -100..704.
                int h = Height + 4;
                int originX = w / 2;
                int originY = h / 2;

                int maxDim = Math.Max(w, h);

                // Avoid opengl lighting when displaying the background
                OpenGL.gl.MatrixMode(GL_MODELVIEW);
                // The identity modelview matrix means the vertices below are used exactly as
                // given, whatever the current view rotation or zoom.
                OpenGL.gl.LoadIdentity();
                OpenGL.gl.Disable(GL_LIGHTING);
                OpenGL.gl.Enable(GL_TEXTURE_2D);
                // Name is the texture object that Load produced. It must be bound here, before
                // Begin, because OpenGL does not allow binding inside a Begin/End pair.
                OpenGL.gl.BindTexture(GL_TEXTURE_2D, backgroundTexture.Name);

                OpenGL.gl.PolygonMode(GL_FRONT, GL_FILL);
                OpenGL.gl.Begin(GL_QUADS);
				    // A white vertex colour leaves the texture's colours unchanged under the
				    // default modulate texture environment.
				    OpenGL.gl.Color3ub(255, 255, 255);
                    // Texture coordinates run 0..1 across the square, so the whole image is
                    // stretched once over it, with (0, 0) at the corner of smallest x and y.
                    OpenGL.gl.TexCoord2f(0.0f, 0.0f);
                        OpenGL.gl.Vertex3f(originX - maxDim/2, 
                                      originY - maxDim/2, 
                                      zBackground);
                    OpenGL.gl.TexCoord2f(1.0f, 0.0f);
                        OpenGL.gl.Vertex3f(originX + maxDim/2, 
                                      originY - maxDim/2, 
                                      zBackground);

				    OpenGL.gl.Color3ub(255, 255, 255);
                    OpenGL.gl.TexCoord2f(1.0f, 1.0f);
                        OpenGL.gl.Vertex3f(originX + maxDim/2, 
                                      originY + maxDim/2, 
                                      zBackground);
                    OpenGL.gl.TexCoord2f(0.0f, 1.0f);
                        OpenGL.gl.Vertex3f(originX - maxDim/2, 
                                      originY + maxDim/2, 
                                      zBackground);
                OpenGL.gl.End();
                // Texturing is turned off again so later geometry draws untextured. Lighting is
                // left disabled here.
                OpenGL.gl.Disable(GL_TEXTURE_2D);
            }
            else
                base.DrawBackground();
        }
  
        /// <summary>
        /// Copies pixels from the screen, not from the OpenGL buffers, starting at the control's
        /// client origin. Whatever is visible over the control at that moment therefore ends up in
        /// the bitmap. The caller owns the returned bitmap.
        /// </summary>
        public void CaptureClientArea(out Bitmap bitmap)
        {
            // Capture the entire client area of this form
            Cursor = Cursors.WaitCursor;    

            bitmap = new Bitmap(Width-2, Height-2, PixelFormat.Format32bppArgb);
            Graphics g = Graphics.FromImage(bitmap);
            System.Drawing.Point p = new System.Drawing.Point();
            // PointToScreen maps the client point (0, 0) to screen coordinates, which is the
            // top-left corner of the client area.
            p = PointToScreen(p); 
            g.CopyFromScreen(p.X, p.Y, 0, 0, Size);
            // Only the Graphics object is disposed here. The bitmap stays alive for the caller.
            g.Dispose();

            Cursor = Cursors.Arrow;
        }

        public void ImageCopyToClipboard()
        {
            // DoEvents processes pending messages, including paints, before the screen is
            // captured, so the copy shows the latest frame.
            Application.DoEvents();

            Bitmap b;
            CaptureClientArea(out b);
            DataObject keepImg = new DataObject();
            // The true flag allows conversion to other compatible formats. SetDataObject's true
            // keeps the image on the clipboard after the application exits.
            keepImg.SetData(DataFormats.Bitmap, true, b);
            Clipboard.SetDataObject(keepImg, true);
        }

        public void Export()
        {
            SaveFileDialog fd = new SaveFileDialog();
            
            fd.InitialDirectory = ".";
            // FilterIndex is 1-based and follows the order of this filter string. Reordering the
            // entries here means changing the switch below to match.
            fd.Filter = "AutoCAD R12 DXF (*.dxf)|*.dxf|Binary STL (*.stl)|*.stl|IGES (*.igs)|*.igs";
            fd.FilterIndex = 1;
            fd.RestoreDirectory = false;
            fd.FileName = "";

            if(fd.ShowDialog() == DialogResult.OK)
            {
                // FilterIndex reports the filter selected when the dialog closed, not the typed
                // extension. A name ending in .stl saved with the first filter is still written as
                // DXF.
                switch(fd.FilterIndex)
                {
                    // DXF
                    case 1:
                        WriteDXF(fd.FileName);
                        break;
                    case 2:
                        WriteBinarySTL(fd.FileName);
                        break;
                    case 3:
                        WriteIGES(fd.FileName);
                        break;
                }
            }
        }

        public void Import()
        {
            OpenFileDialog op = new OpenFileDialog();
            
            op.InitialDirectory = ".";
            // This uses the same 1-based mapping as Export, but the third entry here is OBJ, not
            // IGES.
            op.Filter = "AutoCAD R12 DXF (*.dxf)|*.dxf|Binary STL (*.stl)|*.stl|Wavefront (*.obj)|*.obj";
            op.FilterIndex = 1;
            op.RestoreDirectory = false;
            op.FileName = "";
     
            if(op.ShowDialog() == DialogResult.OK)
            {
                bool success = false;
                switch(op.FilterIndex)
                {
                    case 1:
                        success = ReadDXF(op.FileName);
                        break;
                    case 2:
                        success = ReadBinarySTL(op.FileName);
                        break;
                    case 3:
                        success = ReadOBJ(op.FileName);
                        break;
                }

                // ZoomFit runs only when the reader reports success, so a failed or cancelled read
                // leaves the view unchanged.
                if(success)
                {
                    ZoomFit();
                }
            }
        }

        /// <summary>
        /// Writes IGES in four passes over one list, and the order matters. Each entity's parameter
        /// string must be built before its parameter line count can be taken. Those counts must be
        /// known before the directory entries are written, because each directory entry records
        /// where its parameter data starts and how many lines it spans. The writer is opened
        /// outside the try, so failing to create the file propagates to the caller.
        /// </summary>
        public void WriteIGES(string fileName)
        {
            TextWriter tw = new StreamWriter(fileName);
            
            try
            {
                // The three Start lines and four Global lines are fixed text. The terminate record
                // below hard-codes S 3 and G 4, so adding or removing a line here means changing
                // that record too.
                tw.WriteLine("             This file was generated by C# OpenGL Framework             S      1");
                tw.WriteLine("                         www.cadtools.example                           S      2");
                tw.WriteLine("                                                                        S      3");
                tw.WriteLine("1H,,1H;,4H    ,17H                 ,19HC# OpenGL Framework,39HdevDept IGG      1");
                tw.WriteLine("ES Translator Version 1.0    ,16,24,8,56,8,4H    ,1.00000,2,2HMM,8,     G      2");
                tw.WriteLine("0.400000,13H000000.000000,0.000100000,10000.0,4H    ,4H    ,11,0,13H0000G      3");
                tw.WriteLine("00.000000;                                                              G      4");
                // Both counters start at 1 and are advanced through ref by each entity. After
                // writing, each points one past the last D or P line number.
                int directory = 1;
                int parameter = 1;

                ArrayList igesDestinationList = new ArrayList();
                igesDestinationList.Capacity = igesDestinationList.Count;

                // Build the iges entities
                int sequence = 1;
                // Entities append their IGES counterparts and advance sequence, which numbers them
                // from 1 in list order.
                foreach(EntityProfessional ep in entities)
                    ep.AddIgesEntities(igesDestinationList, ref sequence);

                // Now build the parameters for the entities
                foreach(object o in igesDestinationList)
                {
                    Iges.Entity ie = (Iges.Entity)o;
                    ie.BuildParameterString();
                }

                // Setup the parameter line count
                sequence = 1;
                // Parameter numbering restarts at 1 because the P section has its own line
                // sequence, separate from the entity numbering used above.
                foreach(object o in igesDestinationList)
                {
                    Iges.Entity ie = (Iges.Entity)o;
                    ie.CalculateParameterLineCount(ref sequence);
                }

                // Write the data directory section of iges file
                foreach(object o in igesDestinationList)
                {
                    Iges.Entity ie = (Iges.Entity)o;
                    ie.WriteDataEntry(tw, ref directory);
                }

                // Write the parameter section of the iges file
                foreach(object o in igesDestinationList)
                {
                    Iges.Entity ie = (Iges.Entity)o;
                    ie.WriteParameterData(tw, ref parameter);
                }

                // Terminate record, with the section counts padded to 7 columns. If the entities
                // wrote six D lines and five P lines, directory ends at 7 and parameter at 6, so
                // the record shows D      6 and P      5.
                tw.WriteLine("S      3G      4D" + (directory-1).ToString().PadLeft(7) + 
                                                    "P" + 
                                                    (parameter-1).ToString().PadLeft(7) + 
                                        "                                        T      1");

                tw.Close();
                Cursor = Cursors.Arrow;
            }               
            catch(Exception e)
            {
                // Any failure is reported in a message box and not rethrown, so callers cannot
                // tell a failed export from a good one.
                MessageBox.Show(e.Message);
            }
            finally
            {
                // The finally block runs on both paths, so the writer is closed and the cursor
                // reset even after an error. Closing an already closed writer has no effect.
                tw.Close();
                Cursor = Cursors.Arrow;
            }
        }

        /// <summary>
        /// Writes DXF as a header, then one block per entity written by the entity itself through
        /// the shared Dxf helper, then the footer. Error handling matches WriteIGES: the message is
        /// shown, and the writer is closed in finally.
        /// </summary>
        public void WriteDXF(string fileName)
        {
            TextWriter tw = new StreamWriter(fileName);
            Cursor = Cursors.WaitCursor;

            Dxf dxf = new Dxf("C# OpenGL Framework");

            try
            {
                // Write the DXF Header
                dxf.WriteHeader(tw);

                // Write all the entities
                foreach(EntityProfessional e in entities)
                    e.WriteDXF(dxf, tw);

                // Write the DXF Footer
                dxf.WriteFooter(tw);

                tw.Close();
                Cursor = Cursors.Arrow;
            }               
            catch(Exception e)
            {
                MessageBox.Show(e.Message);
            }
            finally
            {
                tw.Close();
                Cursor = Cursors.Arrow;
            }
        }
        
        private void exportButton_Click(object sender, EventArgs e)
		{
            Export();
		}

		private void importButton_Click(object sender, EventArgs e)
		{
            Import();
		}

        /// <summary>
        /// Parsing is left entirely to the ThreeDSFile constructor, which receives the shared
        /// entities collection. The instance itself is not used afterwards. A missing file returns
        /// false without any message.
        /// </summary>
        protected bool Read3DS(string fileName)
        {
            bool success = false;

            if(File.Exists(fileName))
            {
                Cursor = Cursors.WaitCursor;
                try
                {
                    ThreeDSFile tdsf =  new ThreeDSFile(fileName, entities);
                    Cursor = Cursors.Arrow;
                    // UpdateRefinement and UpdateModelSize run after the geometry is in place, in
                    // the same order as every other reader.
                    UpdateRefinement();
                    model.UpdateModelSize();
                    success = true;
                }
                catch(Exception e)
                {
                    // Two messages appear on failure: a generic one titled with ProductName, then
                    // the exception text.
                    MessageBox.Show("Improper file format.", ProductName, 
                                    MessageBoxButtons.OK, MessageBoxIcon.Information);
                    MessageBox.Show(e.Message);
                }
                finally
                {
                    Cursor = Cursors.Arrow;
                }
            }
            
            return success;
        }

        // Since many of the different entities require the same reading gymnastics, group them together
        protected bool ReadDXF(string fileName)
        {
            // Skips lines until one whose trimmed text is ENTITIES, then treats each group-code
            // line "0" as the start of an entity and dispatches on the next line's type name. Each
            // Read method consumes its entity and returns the line after it, which becomes s for
            // the next loop test. Unknown types, BLOCK and INSERT fall through, and their data
            // lines are skipped one at a time until the next "0".
            bool success = false;

            if(File.Exists(fileName))
            {
                // The reader is created before the try, so an error opening the file reaches the
                // caller instead of the message box.
                TextReader tr = new StreamReader(File.Open(fileName, FileMode.Open));
                Dxf dxf = new Dxf("0");
                Cursor = Cursors.WaitCursor;
                try
                {
                    // Flag for showing the block warning only once
                    bool showBlockWarning = true;

                    string s;
                    bool endsec = false;
                    do
                    {
                        // Read in the next section
                        s = tr.ReadLine();

                        // Read the entities header
                        if(s.Trim() == "ENTITIES")
                        {
                            // Read the mode
                            s = tr.ReadLine();

                            // If the file ends before ENDSEC, or has no ENTITIES section, ReadLine
                            // returns null and the next Trim throws. The catch then reports an
                            // improper format.
                            do
                            {
                                // Read the entity
                                if(s.Trim() == "0")
                                {
                                    // Read the entity type
                                    s = tr.ReadLine();

                                    // Read each entity
                                    switch(s.Trim())
                                    {
                                        case "POINT":
                                            s = dxf.ReadPOINT(tr, entities);
                                            break;
                                        case "LINE":
                                            s = dxf.ReadLINE(tr, entities);
                                            break;
                                        case "ARC":
                                            s = dxf.ReadARC(tr, entities);
                                            break;
                                        case "CIRCLE":
                                            s = dxf.ReadCIRCLE(tr, entities);
                                            break;
                                        case "POLYLINE":
                                            s = dxf.ReadPOLYLINE(tr, entities);
                                            break;
                                        case "3DFACE":
                                            s = dxf.Read3DFACE(tr, entities);
                                            break;
                                        case "BLOCK":
                                        case "INSERT":
                                            if(showBlockWarning)
                                            {
                                                // The warning appears once per file. The block's own
                                                // lines are skipped, not imported.
                                                MessageBox.Show("This DXF file contains Blocks.\n\nBlocks are not supported yet.\nPlease, explode all blocks\nbefore importing the file.", ProductName, 
                                                    MessageBoxButtons.OK, MessageBoxIcon.Information);
                                                showBlockWarning = false;
                                            }

                                            break;
                                        case "ENDSEC":
                                            // endsec is never reset, so it ends the inner loop and
                                            // then the outer one. Nothing after the entities
                                            // section is read.
                                            endsec = true;
                                            break;
                                        default:
                                            break;
                                    }
                                }
                                else
                                    s = tr.ReadLine();
                            }while(!endsec);
                        }
                    }
                    while(!endsec);

                    tr.Close();
                    Cursor = Cursors.Arrow;
                    UpdateRefinement();
                    model.UpdateModelSize();

                    // Determine if the model is 2D? 
                    if(ModelHeight == 0)
                    {
                        BackgroundMode = OpenGLControl.backgroundType.None;
                        // White does not appear well on the white background
                        foreach(Standard.Entity self in entities)
                        {
                            // Only R, G and B are compared, so white with any alpha is recoloured
                            // to black.
                            if(
                                // White
                                self.Color.R == Color.White.R &&
                                self.Color.G == Color.White.G &&
                                self.Color.B == Color.White.B
                            )
                                self.Color = Color.Black;
                        }
                        // Hide the vertical line
                        ShowBoundingBox = false;
                        TopView();
                    }
                    else
                    {
                        // These entities are both front and back facing
                        BackFaceCulling = false;
                        IsoForeView();
                    }

                    // success is set only after the view setup, so an exception in
                    // UpdateRefinement, UpdateModelSize or the view calls also counts as a failed
                    // read.
                    success = true;
                }               
                catch(Exception e)
                {
                    MessageBox.Show("Improper file format.", ProductName, 
                                    MessageBoxButtons.OK, MessageBoxIcon.Information);
                    MessageBox.Show(e.Message);
                }
                finally
                {
                    tr.Close();
                    Cursor = Cursors.Arrow;
                }
            }
            
            return success;
        }

        protected bool ReadOBJ(string fileName)
        {
            // Reads an OBJ file in two passes. The first only counts vertices, normals, texture
            // coordinates and faces per group, so each MeshSmooth can size its arrays. The second
            // reopens the file, allocates each mesh and fills it. Both passes must split groups at
            // the same g lines: the first starts a new mesh only when the current one already has
            // faces, and the second advances only when the current mesh reports IsCompleted.
            bool success = false;

            if(File.Exists(fileName))
            {
                TextReader tr = new StreamReader(File.Open(fileName, FileMode.Open));
                Cursor = Cursors.WaitCursor;
                try
                {
                    ArrayList materials = new ArrayList();
                                
                    ArrayList meshes = new ArrayList();
                    // Tally the number of triangles total
                    int t=0;

                    // Add a default one
                    meshes.Add(new MeshSmooth(MeshSmooth.normalAveragingType.AveragedByAngle, false, Color.Black));                   
                    // The first mesh is a default black one that collects everything before the
                    // first group line. Later meshes use the parameterless constructor.
                    MeshSmooth mh = (MeshSmooth)meshes[0];

                    int c;
                    while((c=tr.Peek()) != -1)
                    {
                        char ch = (char)c;
                        string s;
                        int indexOf;
                        switch(ch)
                        {
                            // Any line starting with m is treated as mtllib. The keyword is
                            // blanked, the rest is trimmed of dots and slashes at both ends, and
                            // the result is joined to the OBJ file's own folder. For "mtllib
                            // ./parts.mtl" in models\a.obj this gives parts.mtl, then
                            // models\parts.mtl. A missing material file is ignored.
                            case 'm':
                                s = tr.ReadLine();
                                string ss = s.Replace("mtllib", "      ");
                                string matFileName = ss.Trim().Trim(new char[] {'.', '\\', '/'});
                                string directoryPath = Path.GetDirectoryName(fileName);
                                ReadObjMaterial(Path.Combine(directoryPath, matFileName), materials);
                                break;
                            case 'v':
                                s = tr.ReadLine();
                                // The second character tells the kinds apart: "v " is a vertex,
                                // "vn" a normal, "vt" a texture coordinate. A line holding only
                                // "v" throws on s[1], and the catch reports it.
                                ch = s[1];
                                switch(ch)
                                {
                                    // Vertex
                                    case ' ':
                                        mh.IncreaseNumVertices();
                                        break;
                                    // Normal
                                    case 'n':
                                        mh.IncreaseNumNormals();
                                        break;
                                    // Texture Coordinate
                                    case 't':
                                        mh.IncreaseNumTexCoords();
                                        break;
                                }
                                break;
                            // A g line seen before any face only renames the current mesh, so
                            // consecutive group lines collapse into one mesh with the last name.
                            // Example: "g a", "g b", then faces gives one mesh named b.
                            case 'g':
                                // Check to see if anything has been read in
                                if(mh.nTriangles > 0)
                                {
                                    mh = new MeshSmooth();
                                    meshes.Add(mh);
                                }

                                s = tr.ReadLine();
                                indexOf = s.IndexOf(' ');
                                if(indexOf != -1)
                                {
                                    // The name is everything after the first space, so "g wheel
                                    // left" gives "wheel left".
                                    mh.Name = s.Substring(indexOf+1);
                                }
                                break;
                            case 'f':
                                s = tr.ReadLine();
                                // Each f line counts as exactly one triangle, whatever number of
                                // vertices it lists.
                                mh.IncreaseNumTriangles();
                                t++;
                                break;
                            default:
                                tr.ReadLine();
                                break;
                        }
                    }

                    tr.Close();
                    // The second pass needs a fresh reader positioned at the start of the file.
                    tr = new StreamReader(File.Open(fileName, FileMode.Open));

                    // OBJ indices count from the start of the file across all groups, while each
                    // mesh stores only its own data. These offsets hold how many vertices and
                    // normals the earlier meshes own, and are passed to ReadTriangle. Example: if
                    // mesh 0 has 8 vertices, a face in mesh 1 that names vertex 9 is read with
                    // vertexScan = 8.
                    int vertexScan = 0;
                    int normalScan = 0;

                    if(meshes.Count > 0)
                    {
                        int ii = 0;
                        MeshSmooth current = (MeshSmooth)meshes[ii];
                        // Allocate array memory
                        current.AllocateMemory();

                        // Reset the color assignment
                        bool setColor = false;

                        // Process the file
                        while((c=tr.Peek()) != -1)
                        {
                            char ch = (char)c;
                            string s;
                            switch(ch)
                            {
                                case 'v':
                                    s = tr.ReadLine();
                                    ch = s[1];
                                    switch(ch)
                                    {
                                        // Vertex
                                        case ' ':
                                            current.ReadVertex(s);
                                            break;
                                        // Normal
                                        case 'n':
                                            current.ReadNormal(s);
                                            break;
                                    }
                                    break;
                                case 'g':
                                    s = tr.ReadLine();
                                    // A g line moves to the next mesh only once the current mesh
                                    // is complete, mirroring the first pass so mesh order and
                                    // array sizes line up. Texture coordinate lines are not read
                                    // in this pass.
                                    if(current.IsCompleted)
                                    {
                                        ii++;
                                        current = (MeshSmooth)meshes[ii];
                                        current.AllocateMemory();

                                        // Reset the color assignment
                                        setColor = false;

                                        if(ii > 0)
                                        {
                                            // Counts from the first pass accumulate. After three
                                            // meshes of 8, 6 and 4 vertices, the fourth gets
                                            // vertexScan = 18.
                                            vertexScan += ((MeshSmooth)meshes[ii-1]).nVertices;
                                            normalScan += ((MeshSmooth)meshes[ii-1]).nNormals;
                                        }
                                    }
                                    break;
                                case 'f':
                                    s = tr.ReadLine();
                                    current.ReadTriangle(s, vertexScan, normalScan);
                                    break;
                                case 'u':
                                    // Usemtl -> Use the material
                                    s = tr.ReadLine();
                                    string[] materialToken = s.Split(new char[] {' '});
                                    // For each mesh, only the first usemtl whose name matches a
                                    // loaded material takes effect. setColor blocks later ones
                                    // until the next mesh starts.
                                    if(materialToken.Length > 1 && !setColor)
                                    {
                                        string materialName = materialToken[1];
                                        // Search for our material and assign it
                                        foreach(MeshSmoothMaterial m in materials)
                                        {
                                            if(m.name == materialName)
                                            {
                                                current.SetMaterial(m);
                                                setColor = true;
                                            }
                                        }
                                    }
                                    break;
                                default:
                                    tr.ReadLine();
                                    break;
                            }
                        }                        
                    }

                    // Add the entities
                    foreach(MeshSmooth oe in meshes)
                        if(oe.nTriangles > 0)
                            AddEntity(oe);

                    // Meshes without faces are not added, so a file holding only vertices yields
                    // no entity yet still reports success.
                    tr.Close();

                    Cursor = Cursors.Arrow;
                    UpdateRefinement();
                    model.UpdateModelSize();
                    success = true;
                }               
                catch(Exception e)
                {
                    MessageBox.Show("Improper file format.", ProductName, 
                                    MessageBoxButtons.OK, MessageBoxIcon.Information);
                    MessageBox.Show(e.Message);
                }
                finally
                {
                    tr.Close();
                    Cursor = Cursors.Arrow;
                }
            }
            
            return success;
        }

        private void ReadObjMaterial(string fileName, ArrayList materials)
        {
            // Reads an MTL file by the first character of each line: newmtl starts a material, N
            // lines set shininess, and K lines set colours. A material is added to the list only
            // when a later line begins with some other character, such as a blank or comment line.
            // A K or N line before any newmtl dereferences null and throws, and ReadOBJ's catch
            // reports it.
            if(File.Exists(fileName))
            {
                TextReader tr = new StreamReader(File.Open(fileName, FileMode.Open));

                MeshSmoothMaterial msm = null;

                int c;
                bool anyMaterials = false;
                while((c=tr.Peek()) != -1)
                {
                    char ch = (char)c;
                    string s;
                    string[] str;
                    switch(ch)
                    {
                        // newmtl
                        case 'n':
                            anyMaterials = true;
                            s = tr.ReadLine();
                            str = s.Split(new char[] {' '}, StringSplitOptions.RemoveEmptyEntries);
                            msm = new MeshSmoothMaterial(str[1]);
                            break;
                        // Specular exponent, scaled down from the 0 - 1000 range
                        case 'N':
                            s = tr.ReadLine();
                            str = s.Split(new char[] {' '}, StringSplitOptions.RemoveEmptyEntries);
                            // Dividing by 1000 means "Ns 250" gives a shininess of 0.25.
                            msm.shininess = float.Parse(str[1], CultureInfo.InvariantCulture);
                            msm.shininess = msm.shininess / 1000.0f;
                            break;
                        case 'K':
                            s = tr.ReadLine();
                            // Kd, Ks and Ka are told apart by their second character. Any other K
                            // line is read and ignored.
                            ch = s[1];
                            switch(ch)
                            {
                                // Diffuse color
                                case 'd':
                                    ReadTriplet(s, ref msm.diffuse); 
                                    break;
                                // Specular color
                                case 's':
                                    ReadTriplet(s, ref msm.specular);                                    
                                    break;
                                // Ambient color
                                case 'a':
                                    ReadTriplet(s, ref msm.ambient);
                                    break;
                            }
                            break;
                        default:
                            if(anyMaterials)
                            {
                                materials.Add(msm);
                                anyMaterials = false;
                            }
                            tr.ReadLine();
                            break;
                    }
                }

                tr.Close();
            }
        }

        private void ReadTriplet(string s, ref float[] val)
        {
            // After splitting on spaces, tokens 1 to 3 are the three values. Invariant culture
            // makes "0.8" parse the same under every locale. The values go into the caller's
            // existing array, which must hold at least three entries; fewer than three numbers
            // throws IndexOutOfRangeException.
            string[] str = s.Split(new char[] {' '}, StringSplitOptions.RemoveEmptyEntries);

            val[0] = float.Parse(str[1], CultureInfo.InvariantCulture);
            val[1] = float.Parse(str[2], CultureInfo.InvariantCulture);
            val[2] = float.Parse(str[3], CultureInfo.InvariantCulture);
        }

        protected bool ReadBinarySTL(string fileName)
        {
            // A binary STL file holds an 80-byte header that is skipped, a 32-bit triangle count,
            // then one 50-byte record per triangle. The user chooses flat or smoothed import
            // first, and cancelling returns false before the file is opened.
            bool success = false;

            if(File.Exists(fileName))
            {
                // Determine what kind of import we'll do
                float edgeAngle = 0.0f;
                StlImportOptions sio = new StlImportOptions();
                if(sio.ShowDialog() == DialogResult.OK)
                {
                    // The edge angle stays 0 for a standard import and is passed only to
                    // StlModelSmooth.
                    if(!sio.standardImport)
                        edgeAngle = sio.edgeToleranceAngle;
                }
                else
                    return false;

                BinaryReader br = new BinaryReader(File.Open(fileName, FileMode.Open));
                Cursor = Cursors.WaitCursor;
                try
                {
                    // Read the 80 bytes at the beginning of the file 
                    byte[] header = br.ReadBytes(80);
                    // BinaryReader reads little-endian, matching the byte order of the count and
                    // the floats in this format.
                    int numTris = br.ReadInt32();

                    // Each triangle takes 50 bytes: 12 floats plus a 2 byte attribute
                    long remainingBytes = br.BaseStream.Length - br.BaseStream.Position;
                    // The count is checked against what is left of the file before anything is
                    // allocated. Example: a 584-byte file leaves 500 bytes after the 84-byte
                    // preamble, so up to 10 triangles are accepted and 11 is rejected. A negative
                    // count is rejected too.
                    if(numTris < 0 || numTris > remainingBytes / 50)
                        throw new InvalidDataException("The triangle count does not match the file size.");

                    // Allocate the entity
                    EntityProfessional ep;
                    // StlModel takes triangles that each carry a colour. StlModelSmooth needs
                    // AllocateMemory before its triangles and AllocateMemoryPost after all of
                    // them.
                    if(sio.standardImport)
                        ep = new StlModel(numTris, DefaultSTLColor);                    
                    else
                    {
                        ep = new StlModelSmooth(numTris, edgeAngle, DefaultSTLColor);
                        ((StlModelSmooth)ep).AllocateMemory();
                    }

                    // Read each triangle
                    for(int i=0; i<numTris; i++)
                    {
                        // 4 * 12 = 48 + 2 = 50
                        float[] n = new float[3];
                        float[] v1 = new float[3];
                        float[] v2 = new float[3];
                        float[] v3 = new float[3];
                        
                        // Read the normal of the triangle
                        n[0] = br.ReadSingle();
                        n[1] = br.ReadSingle();
                        n[2] = br.ReadSingle();

                        // Read the vertices of the triangle
                        v1[0] = br.ReadSingle();
                        v1[1] = br.ReadSingle();
                        v1[2] = br.ReadSingle();

                        v2[0] = br.ReadSingle();
                        v2[1] = br.ReadSingle();
                        v2[2] = br.ReadSingle();

                        v3[0] = br.ReadSingle();
                        v3[1] = br.ReadSingle();
                        v3[2] = br.ReadSingle();

                        // Read the color
                        //  R G B
                        // 0101010101110111                  
                        ushort s = br.ReadUInt16();
                        // Each shift pair isolates a 5-bit field. C# widens ushort to int for <<,
                        // so the cast back to ushort drops bits pushed past bit 15, and >> 11 then
                        // keeps the top five. u0 gets bits 14-10, u1 bits 9-5 and u2 bits 4-0; bit
                        // 15 is discarded.
                        ushort s0 = (ushort)(s << 1);
                        ushort u0 = (ushort)(s0 >> 11);

                        ushort s1 = (ushort)(s << 6);
                        ushort u1 = (ushort)(s1 >> 11);

                        ushort s2 = (ushort)(s << 11);
                        ushort u2 = (ushort)(s2 >> 11);

                        // Each field scales from 0-31 to 0-255, and the low field becomes red.
                        // Example: the word 0x7C00 gives u0 = 31, u1 = 0, u2 = 0, so the colour is
                        // (0, 0, 255), pure blue.
                        Color color = Color.FromArgb(u2*255/31, u1*255/31, u0*255/31);

                        // Assemble triangle
                        if(sio.standardImport)
                        {
                            // A zero color word decodes to black, so such triangles take
                            // DefaultSTLColor. The ARGB values are compared: Color == also
                            // compares names, and the named Black has one.
                            Triangle t = new Triangle(n, v1, v2, v3, 
                                                      color.ToArgb() == Color.Black.ToArgb() ? DefaultSTLColor : color);
                            ((StlModel)ep).Add(t);
                        }
                        else
                        {
                            // Construct the vectors according to our convention
                            float[,] threeVerts = new float[3,3];
                            // Each row of threeVerts is one vertex in the file's order, so the
                            // triangle's winding is kept.
                            threeVerts[0,0] = v1[0];
                            threeVerts[0,1] = v1[1];
                            threeVerts[0,2] = v1[2];
                            
                            threeVerts[1,0] = v2[0];
                            threeVerts[1,1] = v2[1];
                            threeVerts[1,2] = v2[2];                

                            threeVerts[2,0] = v3[0];
                            threeVerts[2,1] = v3[1];
                            threeVerts[2,2] = v3[2];
                            
                            ((StlModelSmooth)ep).AddTriangle(threeVerts, n);
                        }
                    }

                    br.Close();

                    if(!sio.standardImport)
                        ((StlModelSmooth)ep).AllocateMemoryPost();

                    // Add the entity
                    AddEntity(ep);
                    UpdateRefinement();
                    model.UpdateModelSize();
                    success = true;
                }               
                catch(Exception e)
                {
                    MessageBox.Show("Improper file format.", ProductName, 
                                    MessageBoxButtons.OK, MessageBoxIcon.Information);
                    MessageBox.Show(e.Message);
                }
                finally
                {
                    br.Close();
                    Cursor = Cursors.Arrow;
                }
            }
            
            return success;
        }

        protected void WriteBinarySTL(string fileName)
        {
            // Writes one binary STL holding the triangles of every entity in collection order. The
            // count is summed from NumberOfTriangles before anything is written, because it comes
            // before the records in the file.
            Cursor = Cursors.WaitCursor;

            // FileMode.Create truncates any existing file of the same name.
            BinaryWriter bw = new BinaryWriter(File.Open(fileName, FileMode.Create));
            try
            {
                // First count up the triangles
                int nTriangles = 0;
                foreach(EntityProfessional ep in entities)
                    nTriangles += ep.NumberOfTriangles();

                // First write out an 80-byte header                
                string header = "Binary STL written by C# OpenGL Framework " + 
                                "COLOR=0000" + "                            ";

                // Now print out the header
                char[] hc = header.ToCharArray();
                // BinaryWriter.Write(char[]) encodes with the writer's encoding, UTF-8 by default,
                // so each ASCII character here becomes one byte. The header must come to exactly
                // 80 bytes for the count to land where readers expect it.
                bw.Write(hc);

                // Now print out the number of triangles
                // This total must equal the number of 50-byte records the entities write below, or
                // readers that trust the count will misread the file.
                bw.Write(nTriangles);
                
                // Each entity appends its own triangle records, with no separator between
                // entities.
                foreach(EntityProfessional ep in entities)
                {
                    // write out this entity
                    ep.WriteBinarySTL(bw);
                }

                // Wrap things up
                bw.Close();
            }               
            catch(Exception e)
            {
                // Errors are shown in a message box and not rethrown. The finally block still
                // closes the writer and resets the cursor.
                MessageBox.Show(e.Message);
            }
            finally
            {
                bw.Close();
                Cursor = Cursors.Arrow;
            }
        }
    }
}
