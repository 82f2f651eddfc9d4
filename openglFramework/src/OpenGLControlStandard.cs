/*
 * Extends the base OpenGL control into an interactive model viewer. It adds keyboard shortcuts for
 * selection, seas and zoom, and preset camera views that each end in a fit-to-model zoom. It also
 * handles mouse selection of model entities, draws a translucent drag box, a colour legend and
 * stacked point charts. Mouse selection has two stages: OnMouseDown records the press point, and
 * OnMouseUp turns the box between the press point and curPoint into toggled entity selections,
 * then copies every selected entity into selItems. UpdateBoundingRect and the selection code build
 * the projection and modelview matrices in the same order, so bounds and picked pixels line up
 * with each other.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Collections;
using OpenGL;
using openglFramework.Standard;
using openglFramework.Geometry;
using openglFramework.Controls;

namespace openglFramework
{
	/// <summary>
	/// Keeps only selection buffers and legend and chart settings; the model, zoom rectangles,
	/// rotation, action and projection state it uses are inherited from OpenGLControl.
	/// </summary>
	public class OpenGLControlStandard : OpenGLControl
	{
    #region class dependent variables
    /// <summary>
    /// Used as the side length in pixels of the square handed to glu.PickMatrix and gl.ReadPixels,
    /// so the default 4 gives a 4 by 4 square, or 64 bytes of RGBA in the colour read-back path.
    /// </summary>
    private int pickBoxSize = 4;               // The size of the picking box in percent
		/// <summary>
		/// Size in ints passed to gl.SelectBuffer; since OnMouseUp reads each hit as four ints,
		/// roughly 262143 single-name hits fit before the buffer is full.
		/// </summary>
		int selectBufferSize = 1024 * 1024 - 1;    // Size of the select buffer which is used during selection by openGL
		/// <summary>
		/// Shared by every select pass in OnMouseUp and overwritten by each one, so its contents
		/// are only meaningful right after the RenderMode call that filled it.
		/// </summary>
		private int[] selectBuffer;								 // Select buffer where openGL writes selected elements
		/// <summary>
		/// Set from RenderMode(GL_RENDER); OpenGL returns a negative count when the select buffer
		/// overflows, and the hits &gt; 0 checks then skip that group.
		/// </summary>
		private int hits;													 // Number of elements in select buffer from openGL
		/// <summary>
		/// Only entries 2 and 3 (width and height) are written before PickMatrix; entries 0 and 1
		/// stay zero, so the pick region assumes the viewport starts at the window origin.
		/// </summary>
		private int[] viewport = new int[4];       // Viewport bounderies
    /// <summary>
    /// Scratch reference to the entity being toggled during one selection pass; it carries no
    /// meaning between mouse-ups.
    /// </summary>
    private Standard.Entity temp_entity;
    public OpenGLControlStandard()
		{
      // Allocated once per control, about 4 MB of ints, so selection passes never allocate a
      // select buffer.
      selectBuffer = new int[selectBufferSize];
		}
    /// <summary>
    /// The setter stores any value without checks; the new size takes effect at the next mouse-up
    /// selection.
    /// </summary>
    [Category("Selection")]
    public int PickBoxSize
    {
      get
      {
        return pickBoxSize;
      }
      set
      {
        pickBoxSize = value;
      }
    }
    /// <summary>
    /// Replaced with a new list at every selecting mouse-up and then filled from the model, so
    /// readers always see the latest selection rather than an accumulated history.
    /// </summary>
    public ArrayList selItems = new ArrayList();
    #endregion
    #region class dependent methods
    /// <summary>
    /// Does nothing when the model has no entities. Otherwise it recomputes the projected model
    /// bounds and zooms to them with 10 pixels of padding per side. Each bound is truncated to int
    /// before padding, so x bounds 100.7 to 500.2 become the window 90 to 510.
    /// </summary>
    public override void ZoomFit()
    {
      if (model.NumberOfEntities() > 0)
      {
        UpdateBoundingRect();
        int border = 10;
        ZoomWindow((int)globalLeft - border, (int)globalBottom - border, (int)globalRight + border, (int)globalTop + border);
      }
    }
    /// <summary>
    /// Converts a box in viewport pixels into a new zoomRect in prevZoomRect coordinates, grows it
    /// to the viewport shape around its centre, and stores the offset from the viewport centre in
    /// zoomRectCenter. NormalizeBox runs first, so the corners may arrive in any order.
    /// prevZoomRect is read here but not changed.
    /// </summary>
    public override void ZoomWindow(float x1, float y1, float x2, float y2)
    {
      NormalizeBox(ref x1, ref y1, ref x2, ref y2);
      float width = x2 - x1;
      float height = y2 - y1;

      // Pixel-to-zoom scale taken from heights only: with prevZoomRect.Height 300 and a 600 pixel
      // viewport, cf is 0.5, so a box 200 pixels wide becomes 100 units wide.
      float cf = prevZoomRect.Height / viewportRect.Height;

      zoomRect.X = prevZoomRect.X + x1 * cf;
      zoomRect.Y = prevZoomRect.Y + y1 * cf;
      zoomRect.Height = height * cf;
      zoomRect.Width = width * cf;

      // The smaller of the two scale factors marks the dimension that limits the fit; the other
      // dimension is then enlarged so the box has the viewport's shape and nothing inside it gets
      // cut off.
      float sf2w = viewportRect.Width / zoomRect.Width;
      float sf2h = viewportRect.Height / zoomRect.Height;

      // Example with an 800 by 600 viewport, cf 1 and a 400 by 100 box: sf2w is 2 and sf2h is 6,
      // so this branch runs; with viewportAspect 4/3 the height becomes 300 and Y moves down by
      // 100, keeping the box centre fixed.
      if (sf2w < sf2h)
      {
        // Adjust vertically centering on YC
        float oldH = zoomRect.Height;
        zoomRect.Height = zoomRect.Width / viewportAspect;
        zoomRect.Y -= (zoomRect.Height - oldH) / 2;
      }
      else
      {
        // Adjust horizontally centering on XC		
        float oldW = zoomRect.Width;
        zoomRect.Width = zoomRect.Height * viewportAspect;
        zoomRect.X -= (zoomRect.Width - oldW) / 2;
      }

      // Offset from the viewport centre to the zoom box centre; zoomRect.X 100 with width 600 on
      // an 800 wide viewport gives 400 - 400 = 0, a centred box.
      zoomRectCenter.X = viewportRect.Width / 2 - (zoomRect.X + zoomRect.Width / 2);
      zoomRectCenter.Y = viewportRect.Height / 2 - (zoomRect.Y + zoomRect.Height / 2);
    }
    /// <summary>
    /// Rebuilds the viewport, projection and modelview exactly as OnMouseUp does before its
    /// selection draw, then asks the model for its bounds under that transform; ZoomFit relies on
    /// this order matching the drawn scene.
    /// </summary>
    protected void UpdateBoundingRect()
    {
      ViewportSetup(Width, Height);
      // The projection is reset to identity before ApplyZoom and the projection setup multiply
      // onto it; without the reset, each call would compound the previous matrix.
      gl.MatrixMode(gl.GL_PROJECTION);
      gl.LoadIdentity();
      ApplyZoom();
      // A projectionMode other than Parallel or Perspective leaves only the zoom applied to the
      // projection.
      switch (projectionMode)
      {
        case projectionType.Parallel:
          {
            SceneSetupOrtho3D();
            break;
          }
        case projectionType.Perspective:
          {
            SceneSetupPerispective3D();
            break;
          }
      }
      // Modelview order: translate by zModel, rotate by rotAngle (stored in radians, hence
      // radToDeg) about rotAxis, apply a fixed -90 degree turn about X, then the model's centring
      // and a uniform scale by model.scaleTo100.
      gl.MatrixMode(gl.GL_MODELVIEW);
      gl.LoadIdentity();
      gl.Translatef(0, 0, zModel);
      gl.Rotatef(MU.radToDeg(rotAngle), rotAxis.x, rotAxis.y, rotAxis.z);
			gl.Rotatef(-90, 1, 0, 0);	
      model.CenterTheModel();
      gl.Scalef(model.scaleTo100, model.scaleTo100, model.scaleTo100);
      // Bounds start at opposite extremes so that the first value UpdateModelRect reports replaces
      // them.
      globalLeft = float.MaxValue;
      globalBottom = float.MaxValue;
      globalRight = float.MinValue;
      globalTop = float.MinValue;
      model.UpdateModelRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
    }
    /// <summary>
    /// Runs on key release. Ctrl shortcuts are checked first. Delete and Space are then checked
    /// whatever modifiers are held, so Ctrl+Delete also deletes. base.OnKeyUp runs last for every
    /// key.
    /// </summary>
    protected override void OnKeyUp(KeyEventArgs e)
    {
      if ((e.Modifiers & Keys.Control) == Keys.Control)
      {
        switch (e.KeyCode)
        {
          // Shortcuts that change the picture call Invalidate so the control repaints;
          // DuplicateSelected invalidates on its own.
          case Keys.A:
            {
              //Ctrl && A
              //Select all polygons
              model.SetSelectionForAllEntities(true);
              Invalidate();
              break;
            }
          case Keys.I:
            {
              // Ctrl && I
              // Invert the selection of all polygons
              model.InvertSelectionForAllEntities();
              Invalidate();
              break;
            }
          case Keys.F:
            {
              //Ctrl && F
              //Flip normals of selective polygons
              model.FlipNormalsForAllSelectedEntities();
              Invalidate();
              break;
            }
          case Keys.D:
            {
              // Ctrl && D
              // Duplicate selected entities
              DuplicateSelected();
              break;
            }
          // Adds 16 seas in one press. Each spans the model's x extent widened by 30% of xSize on
          // both sides and its y extent widened by twice ySize on both sides. Only the seventh
          // argument varies, as i * 1.875, running from 0 to 28.125.
          case Keys.P:
            {
              // Ctrl && P
              // Create a new sea
              for (int i = 0; i < 16; i++)
              {
                AddNewSea();
                // FormRectangularSea is called on sea right after AddNewSea, so it shapes whatever
                // sea refers to at that moment.
                sea.FormRectangularSea(model.globalMin[0] - model.xSize * 0.3f, model.globalMax[0] + model.xSize * 0.3f,
                                        model.globalMin[1] - model.ySize * 2f, model.globalMax[1] + model.ySize * 2f,
                                        10, 2, i * 1.875f, 30, 4, 0f);
              }
              Invalidate();
              break;
            }
          case Keys.T:
            {
              // Ctrl && T
              // Texture seas
              this.draw_sea_texture = !this.draw_sea_texture;
              Invalidate();
              break;
            }
          case Keys.O:
            {
              // Ctrl && O
              // transparent seaa
              this.draw_sea_transparent = !this.draw_sea_transparent;
              Invalidate();
              break;
            }
          // Keys.Add and Keys.Subtract are the numeric keypad plus and minus; plus passes a
          // negative step to Zoom and minus a positive one.
          case Keys.Add:
            {
              // Ctrl && +
              // Zoom Out
              Zoom(-40);
              break;
            }
          case Keys.Subtract:
            {
              // Ctrl && -
              // Zoom In
              Zoom(40);
              break;
            }
          case Keys.Y:
            {
              // The editor instance is not stored; only its constructor runs here.
              Xi xi = new Xi(model);
              // Ctrl && Y
              // Open the Xi template editor, which shows itself
              break;
            }
          // Keys.Separator is matched but has no effect.
          case Keys.Separator:
            {
              break;
            }
        }
      }
      switch (e.KeyCode)
      {
        case Keys.Delete:
          {
            // Works with or without Ctrl; the model size is refreshed after removal and before the
            // repaint.
            model.DeleteAllSelectedEntities();
            model.UpdateModelSize();
            Invalidate();
            break;
          }
        case Keys.Space:
          {
            // Start animation
            if (!animationTimer.Enabled && seas.Count > 1)
              StartAnimation(60, e.Control);
            else
              StopAnimation();
            break;
          }
      }
      base.OnKeyUp(e);
    }
    /// <summary>
    /// Works on the entities list rather than the model groups. Each selected entry gets a
    /// duplicate with a fixed Transformation applied, appended to the end, and the original is
    /// deselected. The loop bound is re-read on each pass, so appended copies are visited too.
    /// Refinement, model size and repaint follow once the loop ends.
    /// </summary>
    public void DuplicateSelected()
    {
      //Quick hack duplicate selected
      for (int i = 0; i < entities.Count; i++)
      {
        EntityStandard ent = ((EntityStandard)(entities[i]));
        if (ent.Selected)
        {
          // Duplicate selected
          EntityStandard entDup = ent.Duplicate();
          entDup.ApplyTransform(new Transformation(0, 0, 0, 50, 100, 50));
          entities.Add(entDup);
          //Deselect original
          ent.Selected = false;
        }
      }
      UpdateRefinement();
      model.UpdateModelSize();
      Invalidate();
    }
    /// <summary>
    /// Every preset view zeroes heel, yaw and pitch, sets an axis-angle rotation, rebuilds the
    /// camera quaternion from it, and then fits the model; rotAngle is kept in radians, hence
    /// degToRad.
    /// </summary>
    public void IsoForeView()
    {
      // ISOFOREVIEW
      rotHeel = 0;
      rotYaw = 0;
      rotPitch = 0;
      // The axis (0.7, -0.7, -0.2) is not unit length, so it is normalised before use; the
      // single-axis presets below already have unit axes and skip this.
      rotAxis.x = 0.7f;
      rotAxis.y = -0.7f;
      rotAxis.z = -0.2f;
      rotAxis.Normalize();
      rotAngle = MU.degToRad(45);
      UpdateCameraQuat(false);
      ZoomFit();
    }
    public void IsoAftView()
    {
      // ISOAFTVIEW
      rotHeel = 0;
      rotYaw = 0;
      rotPitch = 0;
      // Axis (0.1, -1, -0.2) is also not unit length and is normalised; the turn is 135 degrees.
      rotAxis.x = 0.1f;
      rotAxis.y = -1;
      rotAxis.z = -0.2f;
      rotAxis.Normalize();
      rotAngle = MU.degToRad(135);
      UpdateCameraQuat(false);
      ZoomFit();
    }
    /// <summary>
    /// 90 degrees about +X; BottomView uses -X, which equals -90 degrees about +X.
    /// </summary>
    public void TopView()
    {
      // TOPVIEW
      rotHeel = 0;
      rotYaw = 0;
      rotPitch = 0;
      rotAxis.x = 1.0f;
      rotAxis.y = 0.0f;
      rotAxis.z = 0.0f;
      rotAngle = MU.degToRad(90);
      UpdateCameraQuat(false);
      ZoomFit();
    }
    public void BottomView()
    {
      // BOTTOMVIEW
      rotHeel = 0;
      rotYaw = 0;
      rotPitch = 0;
      rotAxis.x = -1.0f;
      rotAxis.y = 0.0f;
      rotAxis.z = 0.0f;
      rotAngle = MU.degToRad(90);
      UpdateCameraQuat(false);
      ZoomFit();
    }
    /// <summary>
    /// -90 degrees about +Y; BackView uses -90 about -Y, which equals +90 about +Y.
    /// </summary>
    public void FrontView()
    {
      // FRONTVIEW
      rotHeel = 0;
      rotYaw = 0;
      rotPitch = 0;
      rotAxis.x = 0.0f;
      rotAxis.y = 1.0f;
      rotAxis.z = 0.0f;
      rotAngle = MU.degToRad(-90);
      UpdateCameraQuat(false);
      ZoomFit();
    }
    public void BackView()
    {
      // BACKVIEW
      rotHeel = 0;
      rotYaw = 0;
      rotPitch = 0;
      rotAxis.x = 0.0f;
      rotAxis.y = -1.0f;
      rotAxis.z = 0.0f;
      rotAngle = MU.degToRad(-90);
      UpdateCameraQuat(false);
      ZoomFit();
    }
    /// <summary>
    /// 180 degrees about +Y; RightView sets angle 0, so its axis makes no difference to the
    /// rotation.
    /// </summary>
    public void LeftView()
    {
      // LEFTVIEW
      rotHeel = 0;
      rotYaw = 0;
      rotPitch = 0;
      rotAxis.x = 0.0f;
      rotAxis.y = 1.0f;
      rotAxis.z = 0.0f;
      rotAngle = MU.degToRad(180);
      UpdateCameraQuat(false);
      ZoomFit();
    }
    public void RightView()
    {
      // RIGHTVIEW
      rotHeel = 0;
      rotYaw = 0;
      rotPitch = 0;
      rotAxis.x = 0.0f;
      rotAxis.y = 1.0f;
      rotAxis.z = 0.0f;
      rotAngle = 0f;
      UpdateCameraQuat(false);
      ZoomFit();
    }
    protected bool selectByPickButtonDown = false;
    protected bool selectByBoxButtonDown = false;
    protected bool selectVisibleByPickButtonDown = false;
    protected bool selectVisibleByBoxButtonDown = false;
    #endregion
    #region mouse events and selection handlers
    /// <summary>
    /// Signature for handlers that receive selected items as an object array.
    /// </summary>
    public delegate void SelectionHandler(object[] selectionList);
    /// <summary>
    /// In SelectVisibleByPick mode, a left press sets both selection corners to the press point, so
    /// a click with no movement gives a zero-sized box; OnMouseUp reads lastPoint as the press
    /// corner and curPoint as the other.
    /// </summary>
    protected override void OnMouseDown(MouseEventArgs e)
    {
      if (e.Button == MouseButtons.Left & action == actionType.SelectVisibleByPick)
      {
        curPoint.x = e.X;
        curPoint.y = e.Y;
        lastPoint.x = curPoint.x;
        lastPoint.y = curPoint.y;
      }
      base.OnMouseDown(e);
    }
    /// <summary>
    /// On a left release in SelectVisibleByPick mode, one of four paths runs, chosen by sel_visible
    /// and by_pick after DetermineSelectionMode. The colour-coded paths read back a small square or
    /// the whole box. The GL_SELECT paths test hits inside a PickMatrix square or box. Every path
    /// toggles entities instead of setting them, and the end copies all selected entities into a
    /// fresh selItems.
    /// </summary>
    protected override void OnMouseUp(MouseEventArgs e)
    {
      if (e.Button == MouseButtons.Left)
      {
        float x1 = lastPoint.x;
        // Window y grows downward while GL y grows upward, so y is flipped against Height; with
        // Height 600 a click at y 100 becomes 500.
        float y1 = (Height - lastPoint.y);
        float x2 = curPoint.x;
        float y2 = (Height - curPoint.y);
        NormalizeBox(ref x1, ref y1, ref x2, ref y2);
        // Box sizes are truncated to int; a plain click gives width and height 0.
        int width = (int)(x2 - x1);
        int height = (int)(y2 - y1);
        if (action == actionType.SelectVisibleByPick)
        {
          // If Ctrl is not pressed, unselect all entities before picking
          bool ctrl_is_down = (ModifierKeys & Keys.Control) == Keys.Control;
          if (!ctrl_is_down)
            model.SetSelectionForAllEntities(false);
          DetermineSelectionMode();
          selItems = new ArrayList();
          // Depth test keeps only the nearest surface per pixel in the colour-coded draw, and
          // polygon offset pushes filled faces slightly back so lines and points lying on them win
          // the depth test.
          gl.Enable(gl.GL_DEPTH_TEST);
          gl.Enable(gl.GL_POLYGON_OFFSET_FILL);
          gl.PolygonOffset(1.0f, 1.0f);
          // Colour and depth are cleared first because the read-back paths decode every pixel;
          // leftover image data would otherwise be taken for entity identifiers.
          gl.Clear(gl.GL_COLOR_BUFFER_BIT | gl.GL_DEPTH_BUFFER_BIT);
          gl.MatrixMode(gl.GL_PROJECTION);
          gl.LoadIdentity();
          // PickMatrix must sit on the identity projection before the zoom and scene setup are
          // multiplied on, so it narrows the final view to the box; the colour-coded paths skip it
          // and read real pixels instead.
          if (!sel_visible)
          {
            if (!by_pick)
            {
              // Select by box
              viewport[2] = (int)viewportRect.Width;
              viewport[3] = (int)viewportRect.Height;
              // The pick region is centred on the box: a box from (100, 200), 50 wide and 20 high,
              // is centred at (125, 210).
              glu.PickMatrix((double)x1 + (double)width / 2, (double)y1 + (double)height / 2, width, height, viewport);
            }
            else
            {
              // Select by pick
              viewport[2] = (int)viewportRect.Width;
              viewport[3] = (int)viewportRect.Height;
              // A pickBoxSize square centred at x1 and half a box below y1; with size 4, a click
              // at (300, 500) gives the centre (300, 498).
              glu.PickMatrix((double)x1, (double)y1 - (double)pickBoxSize / 2, pickBoxSize, pickBoxSize, viewport);
            }
          }

          // From here the matrices match UpdateBoundingRect, so the geometry drawn for selection
          // lies where it was drawn on screen.
          ApplyZoom();
          switch (projectionMode)
          {
            case projectionType.Parallel:
              {
                SceneSetupOrtho3D();
                break;
              }
            case projectionType.Perspective:
              {
                SceneSetupPerispective3D();
                break;
              }
          }
          gl.MatrixMode(gl.GL_MODELVIEW);
          gl.LoadIdentity();
          gl.Translatef(0, 0, zModel);
          gl.Rotatef(MU.radToDeg(rotAngle), rotAxis.x, rotAxis.y, rotAxis.z);
					gl.Rotatef(-90, 1, 0, 0);		
          model.CenterTheModel();
          gl.Scalef(model.scaleTo100, model.scaleTo100, model.scaleTo100);
          if (sel_visible)
          {
            if (by_pick)
            {
              // DrawModelForBackBuffer renders into the back buffer, which is then read directly
              // with GL_BACK.
              model.DrawModelForBackBuffer();
              gl.ReadBuffer(gl.GL_BACK);
              // Pack alignment 1 keeps rows tightly packed, so the byte array holds exactly width
              // times height times 4 bytes.
              gl.PixelStorei(gl.GL_PACK_ALIGNMENT, 1);
              int point_size = pickBoxSize * pickBoxSize * 4;      //point_size =  (4  bytes for R, G, B, A) * pickBoxSize * pickBoxSize
              byte[] pixels = new byte[point_size];
              // Reads a square of pickBoxSize pixels starting half a box left of x2 and a full box
              // below y2; for a plain click, x2 and y2 are the click point.
              gl.ReadPixels((int)x2 - pickBoxSize / 2, (int)y2 - pickBoxSize, 
                             pickBoxSize, pickBoxSize, gl.GL_RGBA, gl.GL_UNSIGNED_BYTE, pixels);
              int i = 0;
              int current_min_group = 100;
              int current_min_index = 0;
              while (i < point_size)
              {
                // Alpha holds the entity group number (1 to 19) and RGB holds the entity index, so
                // the smallest nonzero group under the cursor wins. Starting at 100 leaves the
                // result at index 0 and depth 100 when no pixel has alpha below 100, and that
                // matches no case below, so nothing is toggled.
                if (pixels[i + 3] < current_min_group)
                {
                  current_min_group = pixels[i+3];
                  // Index is rebuilt from R as the low byte, then G, then B: R 5, G 1, B 0 gives 5
                  // + 256 = 261. The strict comparison keeps the first pixel read when groups tie.
                  current_min_index = pixels[i] + (pixels[i+1] << 8) + (pixels[i+2] << 16);
                }
                i += 4;
              }
              // An index that does not exist in its group, or a failed cast, throws here; the
              // exception is caught and dropped, and the click changes nothing.
              try
              {
                // Group numbers 1 to 19 map to model collections in a fixed order; 100 and any
                // other value match no case.
                switch (current_min_group)
                {
                  case 1: temp_entity = (Entity)model.points.entities[current_min_index]; 
                          temp_entity.Selected = !temp_entity.Selected; break;
                  case 2: temp_entity = (Entity)model.CouBeaPoints.entities[current_min_index]; 
                          temp_entity.Selected = !temp_entity.Selected; break;
                  case 3: temp_entity = (Entity)model.StiPoints.entities[current_min_index]; 
                          temp_entity.Selected = !temp_entity.Selected; break;
                  case 4: temp_entity = (Entity)model.OpePoints.entities[current_min_index]; 
                          temp_entity.Selected = !temp_entity.Selected; break;
                  case 5: temp_entity = (Entity)model.PilPoints.entities[current_min_index]; 
                          temp_entity.Selected = !temp_entity.Selected; break;
                  case 6: temp_entity = (Entity)model.stiffeners.entities[current_min_index]; 
                          temp_entity.Selected = !temp_entity.Selected; break;
                  case 7: temp_entity = (Entity)model.frames.entities[current_min_index]; 
                          temp_entity.Selected = !temp_entity.Selected; break;
                  case 8: temp_entity = (Entity)model.girders.entities[current_min_index]; 
                          temp_entity.Selected = !temp_entity.Selected; break;
                  case 9: temp_entity = (Entity)model.openings.entities[current_min_index]; 
                          temp_entity.Selected = !temp_entity.Selected; break;
                  case 10: temp_entity = (Entity)model.pillars.entities[current_min_index]; 
                          temp_entity.Selected = !temp_entity.Selected; break;
                  case 11: temp_entity = (Entity)model.HullLines.entities[current_min_index]; 
                          temp_entity.Selected = !temp_entity.Selected; break;
                  case 12: temp_entity = (Entity)model.lstrakes.entities[current_min_index]; 
                          temp_entity.Selected = !temp_entity.Selected; break;
                  case 13: temp_entity = (Entity)model.tstrakes.entities[current_min_index]; 
                          temp_entity.Selected = !temp_entity.Selected; break;
                  case 14: temp_entity = (Entity)model.panels.entities[current_min_index]; 
                          temp_entity.Selected = !temp_entity.Selected; break;
                  case 15: temp_entity = (Entity)model.cbeams.entities[current_min_index]; 
                          temp_entity.Selected = !temp_entity.Selected; break;
                  case 16: temp_entity = (Entity)model.gridpoints.entities[current_min_index]; 
                          temp_entity.Selected = !temp_entity.Selected; break;
                  case 17: temp_entity = (Entity)model.gridlines.entities[current_min_index]; 
                          temp_entity.Selected = !temp_entity.Selected; break;
                  case 18: temp_entity = (Entity)model.FEPoints.entities[current_min_index]; 
                          temp_entity.Selected = !temp_entity.Selected; break;
                  case 19: temp_entity = (Entity)model.FEQuads.entities[current_min_index]; 
                          temp_entity.Selected = !temp_entity.Selected; break;

                }
              }
              catch (Exception ex) { }
            }
            else
            {
              // Toggles each distinct visible entity in the box once. Each pixel with a valid
              // group is handled, then every later pixel with the same group and RGB is set to 100
              // so it is skipped. The work grows with the square of the pixel count.
              model.DrawModelForBackBuffer();
              gl.ReadBuffer(gl.GL_BACK);
              gl.PixelStorei(gl.GL_PACK_ALIGNMENT, 1);
              // A zero width or height gives an empty array, and nothing is selected.
              int point_size = width * height * 4;
              byte[] pixels = new byte[point_size];
              gl.ReadPixels((int)x1, (int)y1, width, height, gl.GL_RGBA, gl.GL_UNSIGNED_BYTE, pixels);
              int i = 0;
              int current_min_group = 100;
              int current_min_index = 0;
              while (i < point_size)
              {
                // Valid groups are 1 to number_of_entity_groups; the marker 100 written below is
                // excluded as long as that count stays under 100, and alpha 0 passes but matches
                // no case.
                if (pixels[i + 3] < (model.number_of_entity_groups + 1))  //record eye depth instead of color index
                {
                  current_min_group = pixels[i+3];
                  current_min_index = pixels[i] + (pixels[i+1] << 8) + (pixels[i+2] << 16);
                  try
                  {
                    switch (current_min_group)
                    {
                      case 1: temp_entity = (Entity)model.points.entities[current_min_index]; 
                              temp_entity.Selected = !temp_entity.Selected; break;
                      case 2: temp_entity = (Entity)model.CouBeaPoints.entities[current_min_index]; 
                              temp_entity.Selected = !temp_entity.Selected; break;
                      case 3: temp_entity = (Entity)model.StiPoints.entities[current_min_index];
                              temp_entity.Selected = !temp_entity.Selected; break;
                      case 4: temp_entity = (Entity)model.OpePoints.entities[current_min_index]; 
                              temp_entity.Selected = !temp_entity.Selected; break;
                      case 5: temp_entity = (Entity)model.PilPoints.entities[current_min_index]; 
                              temp_entity.Selected = !temp_entity.Selected; break;
                      case 6: temp_entity = (Entity)model.stiffeners.entities[current_min_index]; 
                              temp_entity.Selected = !temp_entity.Selected; break;
                      case 7: temp_entity = (Entity)model.frames.entities[current_min_index]; 
                              temp_entity.Selected = !temp_entity.Selected; break;
                      case 8: temp_entity = (Entity)model.girders.entities[current_min_index]; 
                              temp_entity.Selected = !temp_entity.Selected; break;
                      case 9: temp_entity = (Entity)model.openings.entities[current_min_index]; 
                              temp_entity.Selected = !temp_entity.Selected; break;
                      case 10: temp_entity = (Entity)model.pillars.entities[current_min_index]; 
                              temp_entity.Selected = !temp_entity.Selected; break;
                      case 11: temp_entity = (Entity)model.HullLines.entities[current_min_index]; 
                              temp_entity.Selected = !temp_entity.Selected; break;
                      case 12: temp_entity = (Entity)model.lstrakes.entities[current_min_index]; 
                              temp_entity.Selected = !temp_entity.Selected; break;
                      case 13: temp_entity = (Entity)model.tstrakes.entities[current_min_index]; 
                              temp_entity.Selected = !temp_entity.Selected; break;
                      case 14: temp_entity = (Entity)model.panels.entities[current_min_index]; 
                              temp_entity.Selected = !temp_entity.Selected; break;
                      case 15: temp_entity = (Entity)model.cbeams.entities[current_min_index]; 
                              temp_entity.Selected = !temp_entity.Selected; break;
                      case 16: temp_entity = (Entity)model.gridpoints.entities[current_min_index]; 
                              temp_entity.Selected = !temp_entity.Selected; break;
                      case 17: temp_entity = (Entity)model.gridlines.entities[current_min_index]; 
                              temp_entity.Selected = !temp_entity.Selected; break;
                      case 18: temp_entity = (Entity)model.FEPoints.entities[current_min_index]; 
                              temp_entity.Selected = !temp_entity.Selected; break;
                      case 19: temp_entity = (Entity)model.FEQuads.entities[current_min_index]; 
                              temp_entity.Selected = !temp_entity.Selected; break;

                    }
                  }
                  catch (Exception ex) { }
                  // Only later pixels are scanned, because earlier ones have already been handled.
                  int j = i + 4;
                  while (j < point_size)
                  {
                    // Remove all eye values which are the same in picked box
                    if ((pixels[j + 3] == pixels[i+3]) &&  (pixels[j + 3] < (model.number_of_entity_groups + 1)))
                      if ((pixels[i] == pixels[j]) && (pixels[i + 1] == pixels[j + 1]) && (pixels[i + 2] == pixels[j + 2]))
                        pixels[j + 3] = 100;
                    j += 4;
                  }
                }
                i += 4;
              }
            }
          }else
          {
            // && binds tighter than ||, so this runs for a non-empty box or for any pick.
            if (width != 0 && height != 0 || by_pick)
            {
              // Do a pick or a selection by rectangle
              gl.SelectBuffer(selectBufferSize, selectBuffer);
              gl.RenderMode(gl.GL_SELECT);
              model.points.DrawEntityGroupForSelection();
              hits = gl.RenderMode(gl.GL_RENDER);
              if (hits > 0)
              {
                // Each hit record is read as four ints (name count, minimum depth, maximum depth,
                // one name), so offset 3 of record i is the entity index; this holds only while
                // each entity pushes exactly one name.
                for (int i = 0; i < hits; i++)
                {
                  // Get pointer to entity
                  temp_entity = (Entity)model.points.entities[selectBuffer[3 + i * 4]];
                  // Toggle selection x-or
                  temp_entity.Selected = !temp_entity.Selected;
                }
              }
              // The same draw, count and toggle sequence repeats for each group; FEPoints and
              // FEQuads, groups 18 and 19 of the colour path, are not drawn here.
              gl.RenderMode(gl.GL_SELECT);
              model.CouBeaPoints.DrawEntityGroupForSelection();
              hits = gl.RenderMode(gl.GL_RENDER);
              if (hits > 0)
              {
                for (int i = 0; i < hits; i++)
                {
                  // Get pointer to entity
                  temp_entity = (Entity)model.CouBeaPoints.entities[selectBuffer[3 + i * 4]];
                  // Toggle selection x-or
                  temp_entity.Selected = !temp_entity.Selected;
                }
              }
              gl.RenderMode(gl.GL_SELECT);
              model.StiPoints.DrawEntityGroupForSelection();
              hits = gl.RenderMode(gl.GL_RENDER);
              if (hits > 0)
              {
                for (int i = 0; i < hits; i++)
                {
                  // Get pointer to entity
                  temp_entity = (Entity)model.StiPoints.entities[selectBuffer[3 + i * 4]];
                  // Toggle selection x-or
                  temp_entity.Selected = !temp_entity.Selected;
                }
              }
              gl.RenderMode(gl.GL_SELECT);
              model.OpePoints.DrawEntityGroupForSelection();
              hits = gl.RenderMode(gl.GL_RENDER);
              if (hits > 0)
              {
                for (int i = 0; i < hits; i++)
                {
                  // Get pointer to entity
                  temp_entity = (Entity)model.OpePoints.entities[selectBuffer[3 + i * 4]];
                  // Toggle selection x-or
                  temp_entity.Selected = !temp_entity.Selected;
                }
              }
              gl.RenderMode(gl.GL_SELECT);
              model.PilPoints.DrawEntityGroupForSelection();
              hits = gl.RenderMode(gl.GL_RENDER);
              if (hits > 0)
              {
                for (int i = 0; i < hits; i++)
                {
                  // Get pointer to entity
                  temp_entity = (Entity)model.PilPoints.entities[selectBuffer[3 + i * 4]];
                  // Toggle selection x-or
                  temp_entity.Selected = !temp_entity.Selected;
                }
              }
              gl.RenderMode(gl.GL_SELECT);
              model.cbeams.DrawEntityGroupForSelection();
              hits = gl.RenderMode(gl.GL_RENDER);
              if (hits > 0)
              {
                for (int i = 0; i < hits; i++)
                {
                  // Get pointer to entity
                  temp_entity = (Entity)model.cbeams.entities[selectBuffer[3 + i * 4]];
                  // Toggle selection x-or
                  temp_entity.Selected = !temp_entity.Selected;
                }
              }
              gl.RenderMode(gl.GL_SELECT);
              model.openings.DrawEntityGroupForSelection();
              hits = gl.RenderMode(gl.GL_RENDER);
              if (hits > 0)
              {
                for (int i = 0; i < hits; i++)
                {
                  // Get pointer to entity
                  temp_entity = (Entity)model.openings.entities[selectBuffer[3 + i * 4]];
                  // Toggle selection x-or
                  temp_entity.Selected = !temp_entity.Selected;
                }
              }
              gl.RenderMode(gl.GL_SELECT);
              model.lstrakes.DrawEntityGroupForSelection();
              hits = gl.RenderMode(gl.GL_RENDER);
              if (hits > 0)
              {
                for (int i = 0; i < hits; i++)
                {
                  // Get pointer to entity
                  temp_entity = (Entity)model.lstrakes.entities[selectBuffer[3 + i * 4]];
                  // Toggle selection x-or
                  temp_entity.Selected = !temp_entity.Selected;
                }
              }
              gl.RenderMode(gl.GL_SELECT);
              model.tstrakes.DrawEntityGroupForSelection();
              hits = gl.RenderMode(gl.GL_RENDER);
              if (hits > 0)
              {
                for (int i = 0; i < hits; i++)
                {
                  // Get pointer to entity
                  temp_entity = (Entity)model.tstrakes.entities[selectBuffer[3 + i * 4]];
                  // Toggle selection x-or
                  temp_entity.Selected = !temp_entity.Selected;
                }
              }
              gl.RenderMode(gl.GL_SELECT);
              model.panels.DrawEntityGroupForSelection();
              hits = gl.RenderMode(gl.GL_RENDER);
              if (hits > 0)
              {
                for (int i = 0; i < hits; i++)
                {
                  // Get pointer to entity
                  temp_entity = (Entity)model.panels.entities[selectBuffer[3 + i * 4]];
                  // Toggle selection x-or
                  temp_entity.Selected = !temp_entity.Selected;
                }
              }
              gl.RenderMode(gl.GL_SELECT);
              model.pillars.DrawEntityGroupForSelection();
              hits = gl.RenderMode(gl.GL_RENDER);
              if (hits > 0)
              {
                for (int i = 0; i < hits; i++)
                {
                  // Get pointer to entity
                  temp_entity = (Entity)model.pillars.entities[selectBuffer[3 + i * 4]];
                  // Toggle selection x-or
                  temp_entity.Selected = !temp_entity.Selected;
                }
              }
              gl.RenderMode(gl.GL_SELECT);
              model.HullLines.DrawEntityGroupForSelection();
              hits = gl.RenderMode(gl.GL_RENDER);
              if (hits > 0)
              {
                for (int i = 0; i < hits; i++)
                {
                  // Get pointer to entity
                  temp_entity = (Entity)model.HullLines.entities[selectBuffer[3 + i * 4]];
                  // Toggle selection x-or
                  temp_entity.Selected = !temp_entity.Selected;
                }
              }
              gl.RenderMode(gl.GL_SELECT);
              model.stiffeners.DrawEntityGroupForSelection();
              hits = gl.RenderMode(gl.GL_RENDER);
              if (hits > 0)
              {
                for (int i = 0; i < hits; i++)
                {
                  // Get pointer to entity
                  temp_entity = (Entity)model.stiffeners.entities[selectBuffer[3 + i * 4]];
                  // Toggle selection x-or
                  temp_entity.Selected = !temp_entity.Selected;
                }
              }
              gl.RenderMode(gl.GL_SELECT);
              model.frames.DrawEntityGroupForSelection();
              hits = gl.RenderMode(gl.GL_RENDER);
              if (hits > 0)
              {
                for (int i = 0; i < hits; i++)
                {
                  // Get pointer to entity
                  temp_entity = (Entity)model.frames.entities[selectBuffer[3 + i * 4]];
                  // Toggle selection x-or
                  temp_entity.Selected = !temp_entity.Selected;
                }
              }
              gl.RenderMode(gl.GL_SELECT);
              model.girders.DrawEntityGroupForSelection();
              hits = gl.RenderMode(gl.GL_RENDER);
              if (hits > 0)
              {
                for (int i = 0; i < hits; i++)
                {
                  // Get pointer to entity
                  temp_entity = (Entity)model.girders.entities[selectBuffer[3 + i * 4]];
                  // Toggle selection x-or
                  temp_entity.Selected = !temp_entity.Selected;
                }
              }
              gl.RenderMode(gl.GL_SELECT);
              model.gridpoints.DrawEntityGroupForSelection();
              hits = gl.RenderMode(gl.GL_RENDER);
              if (hits > 0)
              {
                for (int i = 0; i < hits; i++)
                {
                  // Get pointer to entity
                  temp_entity = (Entity)model.gridpoints.entities[selectBuffer[3 + i * 4]];
                  // Toggle selection x-or
                  temp_entity.Selected = !temp_entity.Selected;
                }
              }
              gl.RenderMode(gl.GL_SELECT);
              model.gridlines.DrawEntityGroupForSelection();
              hits = gl.RenderMode(gl.GL_RENDER);
              if (hits > 0)
              {
                for (int i = 0; i < hits; i++)
                {
                  // Get pointer to entity
                  temp_entity = (Entity)model.gridlines.entities[selectBuffer[3 + i * 4]];
                  // Toggle selection x-or
                  temp_entity.Selected = !temp_entity.Selected;
                }
              }
            }
          }
          // Insert selected items to ArrayList selItems
          model.FillArrayListWithAllSelectedEntities(ref selItems);
        }
      }
      // base.OnMouseUp runs for every button and action, after any selection work.
      base.OnMouseUp(e);
    }
    /// <summary>
    /// Draws the drag box between curPoint and lastPoint, flipped to GL y as in OnMouseUp: first a
    /// fill of the given colour blended at alpha 140 of 255, then a dashed outline.
    /// </summary>
    protected override void DrawSelectionBox(byte r, byte g, byte b)
    {
      float  x1 = curPoint.x;
      float  y1 = (Height - curPoint.y);
      float x2 = lastPoint.x;
      float y2 = (Height - lastPoint.y);
      NormalizeBox(ref x1, ref y1, ref x2, ref y2);
      gl.Enable(gl.GL_BLEND);
      gl.BlendFunc(gl.GL_SRC_ALPHA, gl.GL_ONE_MINUS_SRC_ALPHA);
      gl.Color4ub(r, g, b, 140);
      // Culling is turned off so the fill shows whatever winding DrawBox produces.
      gl.Disable(gl.GL_CULL_FACE); //Dont cull selection box
      gl.PolygonMode(gl.GL_FRONT, gl.GL_FILL);
      gl.Begin(gl.GL_POLYGON);
      DrawBox((int)x1, (int)y1, (int)x2, (int)y2, 0);
      gl.End();
      gl.Disable(gl.GL_BLEND);

			// Outline is black when backgroundType is None and white otherwise.
			if (backgroundMode == OpenGLControl.backgroundType.None)
				gl.Color3ub(0, 0, 0);
			else
				gl.Color3ub(255, 255, 255);

      // Pattern 0x0F0F with factor 1 draws 4 pixels on and 4 off along the line; stipple is
      // disabled again afterwards so other lines stay solid.
      gl.LineStipple(1, 0x0F0F);
      gl.Enable(gl.GL_LINE_STIPPLE);
      gl.Begin(gl.GL_LINE_LOOP);
      DrawBox((int)x1, (int)y1, (int)x2, (int)y2, 1);
      gl.End();
      gl.Disable(gl.GL_LINE_STIPPLE);
    }
    #endregion
    #region color legend

    /// <summary>
    /// Legend layout in pixels: nRects swatches, each rectWidth by rectHeight, with rectSpac
    /// between rows.
    /// </summary>
    public int nRects = 12;
    public int rectHeight = 16;
    public int rectWidth = 24;
    public int rectSpac = 4;
    public string legCaption = "";
    /// <summary>
    /// Optional per-swatch values and labels; when set they are indexed by swatch number, so each
    /// needs at least nRects entries.
    /// </summary>
    public double[] legValues;
    public string[] legTexts;
    /// <summary>
    /// Used only when legValues is null, to label the swatches on a linear scale.
    /// </summary>
    public double legMinVal = 0;
    public double legMaxVal = 1;

    /// <summary>
    /// Draws a column of nRects swatches. Colour runs from blue at swatch 0 through cyan, green and
    /// yellow to red at the last swatch. Each swatch is labelled to its right, and the caption is
    /// drawn in bold at Height minus twice rectHeight, above the top swatch. Lighting is turned off
    /// so the colours show unshaded.
    /// </summary>
    protected override void DrawLegend()
    {
      gl.Enable(gl.GL_BLEND);
      gl.BlendFunc(gl.GL_SRC_ALPHA, gl.GL_ONE_MINUS_SRC_ALPHA);
      gl.Disable(gl.GL_LIGHTING);
      double range = Math.Abs(legMaxVal-legMinVal);

      // Draw rects
      int x = 2 * rectWidth;
      for (int i = 0; i < nRects; i++)
      {
        int R = 0, G = 0, B = 0;
        double pos_f = 0;
        // Simplifies to Height - 3 * rectHeight - (nRects - i) * (rectHeight + rectSpac); with
        // defaults and Height 600, swatch 0 sits at 312 and swatch 11 at 532, so higher i means
        // higher y.
        int rY = (int)(Height - 3 * rectHeight + (i + 1) * (rectHeight + rectSpac) - (nRects + 1) * (rectHeight + rectSpac));
        // pos_f falls from 4 at swatch 0 to 0 at the last swatch; with a single swatch it stays 0,
        // giving red.
        if (nRects > 1) pos_f = (nRects - i - 1) * 4.0 / (nRects - 1);
        // Four linear segments: 0 to 1 runs red to yellow, 1 to 2 yellow to green, 2 to 3 green to
        // cyan, 3 to 4 cyan to blue. For example, pos_f 2.5 gives R 0, G 255, B 127.
        if (pos_f < 1.0f)
        {
          B = 0;
          G = (int)(pos_f*255);
          R = 255;
        }
        else if (pos_f < 2.0f)
        {
          B = 0;
          G = 255;
          R = (int)((2.0f - pos_f)*255);
        }
        else if (pos_f < 3.0f)
        {
          B = (int)((pos_f - 2.0f) * 255);
          G = 255;
          R = 0;
        }
        else
        {
          B = 255;
          G = (int)((4.0f - pos_f) * 255);
          R = 0;
        }
        // Swatches are drawn at alpha 180 with the blending enabled above.
        drawRect(x, rY, rectWidth, rectHeight, Color.FromArgb(180, R, G, B));  //for color legend
        gl.Color3f(0, 0, 0); //for text color

        string rText;
        if (legValues == null)
        { 
          // Maps pos_f back to a value: the last swatch shows legMaxVal and swatch 0 shows
          // legMaxVal minus range. With max 1, min 0 and 12 swatches, swatch 5 has pos_f 2.18 and
          // shows 0.455. Because range is absolute, labels always descend from legMaxVal.
          rText = String.Format("{0,0:F3}",(legMaxVal - pos_f/4.0f*range));
        }
        else
        {
          if(legTexts == null)
            rText = String.Format("{0,0:F3}", legValues[i]);
          else
            rText = legTexts[i];
        }
        // A null entry in legTexts skips that label.
        if (rText != null)
        {
          // With defaults, (16 - 10 + 4) / 2 = 5 lifts the text 5 pixels above the swatch bottom.
          DrawText((int)(2.5 * rectWidth), rY + (rectHeight-10+rectSpac) / 2, rText);   //centerize the text relative to rectangle area
        }
      }
      gl.Disable(gl.GL_BLEND);
      gl.Color3f(0, 0, 0);
      DrawBoldText(25, Height - 2 * rectHeight, legCaption);
    }
    /// <summary>
    /// x is the right edge: the quad spans x - width to x and y to y + height at integer depth
    /// zLabels + 1. The colour's alpha is passed through, so any blending set by the caller
    /// applies.
    /// </summary>
    private void drawRect(int x, int y, int width, int height, System.Drawing.Color color)
    {
      gl.Color4ub(color.R, color.G, color.B, color.A);
      gl.Begin(gl.GL_POLYGON);
      gl.Vertex3i(x, y, (int)zLabels + 1); // Menu z-order
      gl.Vertex3i(x, y + height, (int)zLabels + 1);
      gl.Vertex3i(x - width, y + height, (int)zLabels + 1);
      gl.Vertex3i(x - width, y, (int)zLabels + 1);
      gl.End();
    }
    #endregion
    #region Charts
    /// <summary>
    /// Must be set before DrawCharts runs; its Count replaces nCharts on every draw.
    /// </summary>
    public openglFramework.Charts.Charts charts = null;
    public int nCharts = 3;
    public int nXDiv = 10;
    public int nYDiv = 10;
    public double[,] chaValues;
    public System.Drawing.Color[,] chaValColors;
    /// <summary>
    /// Recomputed by DrawCharts and also read by drawChart for grid spacing.
    /// </summary>
    float cHeight;
    float cWidth;

    /// <summary>
    /// Stacks one chart per entry down the right side. Each gets height (Height - 2 * rectHeight) /
    /// count - 4 * rectHeight and width 1.5 times that. With Height 600, rectHeight 16 and three
    /// charts, the height is 189 - 64 = 125, the width 187, and the bottoms fall at 411, 222 and
    /// 33. An empty list makes the integer division throw.
    /// </summary>
    protected override void DrawCharts()
    {
      nCharts = charts.Count;
      cHeight = (Height - 2 * rectHeight) / nCharts - 4 * rectHeight;
      cWidth = (int)(1.5 * cHeight);

      // Right edge shared by all charts, 2 * rectHeight in from the control's right side.
      int bX = Width - 2 * rectHeight;
      int bY;
      for(int i=0;i<nCharts;i++)
      {
        bY = (int)(Height - (i + 1) * (cHeight + 4 * rectHeight));
        drawChart(i, bX, bY, cWidth, cHeight, Color.FromArgb(180, 0, 0, 0));
      }
    }
    /// <summary>
    /// (x, y) is the bottom-right corner; the chart extends width to the left and height upward,
    /// with the title rectHeight above the top-left corner.
    /// </summary>
    private void drawChart(int iChart, float x, float y, float width, float height, System.Drawing.Color color)
    {
      openglFramework.Charts.Chart chart = (openglFramework.Charts.Chart)charts[iChart];
      gl.Color4ub(color.R, color.G, color.B, color.A);
      int bX = (int)(x - width);
      int bY = (int)(y + height + rectHeight);
      DrawText(bX, bY, chart.Title + " " + chart.yAxis + " " + chart.xAxis);

      DrawText((int)x, (int)(y-rectHeight), String.Format("{0,0:F0}", chart.chaXMax));  //Xmax
      // The Y-max label moves left by rectWidth for each thousand of chaYMax, rounded down, plus
      // one: chaYMax 2500 gives (int)3.5 = 3, so 72 pixels.
      DrawText((int)(x-width - (int)(chart.chaYMax / 1000f + 1) * rectWidth), (int)(y + height-rectHeight/2), String.Format("{0,0:F0}", chart.chaYMax));  //Ymax

      // Draw chart frame
      gl.PolygonMode(gl.GL_FRONT_AND_BACK, gl.GL_LINE);
      gl.Begin(gl.GL_QUADS);
      gl.Vertex3f(x, y, zLabels+1);
      gl.Vertex3f(x, y + height, zLabels + 1);
      gl.Vertex3f(x - width, y + height, zLabels + 1);
      gl.Vertex3f(x - width, y, zLabels + 1);
      gl.End();
      // Draw verticle lines
      float vLen = cWidth / nXDiv;
      gl.Begin(gl.GL_LINES);
      for (int i = 0; i < nXDiv - 1;i++ )
      {
        gl.Vertex3f(x - (i + 1) * vLen, y, zLabels + 1);
        gl.Vertex3f(x - (i + 1) * vLen, y + height, zLabels + 1);
      }
      gl.End();
      // Draw horizontal lines
      float hLen = cHeight / nYDiv;
      gl.Begin(gl.GL_LINES);
      for (int i = 0; i < nYDiv - 1; i++)
      {
          gl.Vertex3f(x, y + (i + 1) * hLen, zLabels + 1);
          gl.Vertex3f(x - width, y + (i + 1) * hLen, zLabels + 1);
      }
      gl.End();
      // Draw plot within chart area
      float plotX = x-width;
      float plotY = y;
      // Ranges are absolute; a zero range leaves the multiplier at 0, so every point lands on the
      // left or bottom edge.
      float xRange = Math.Abs(chart.chaXMax - chart.chaXMin);
      float yRange = Math.Abs(chart.chaYMax - chart.chaYMin);
      float xMultiplier = 0;
      float yMultiplier = 0;
      if (xRange > 0)
        xMultiplier = width / xRange;
      if (yRange > 0)
        yMultiplier = height / yRange;
      float preX = plotX;
      float preY = plotY;
      for (int i = 0; i < chart.plots.Count; i++)
      {
        openglFramework.Charts.Plot plot = (openglFramework.Charts.Plot)chart.plots[i];
        if (plot.xValues != null)
        {
          gl.Begin(gl.GL_POINTS);
          int ii = -1;
          // yValues and colIndex are indexed in step with xValues, so both must be at least as
          // long. Points with colIndex above 0 are blue and the rest red, and the last colour
          // stays current afterwards.
          foreach (float xValue in plot.xValues)
          {
            ii++;
            if (plot.colIndex[ii] > 0)
            {
              gl.Color3ub(0, 0, 255);
            }
            else
            {
              gl.Color3ub(255, 0, 0);
            }
            // pX =   plotX + (XValue - chaXMin)* mHor
            float pX = plotX + (xValue - chart.chaXMin) * xMultiplier;
            float pY = plotY + (plot.yValues[ii] - chart.chaYMin) * yMultiplier;
            gl.Vertex3f(pX, pY, zLabels + 1);
          }
          gl.End();
        }
      }
    }
    #endregion
  }
}
