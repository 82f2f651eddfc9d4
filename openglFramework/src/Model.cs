/*
 * Holds a vessel's structural and finite-element geometry in nineteen fixed EntityGroup fields
 * plus a viewEntities group. It forwards group-wide work to those groups: drawing, display-list
 * building, back-buffer drawing, selection, normal flipping and deletion. The constructor gives
 * each of the nineteen groups two OpenGL display-list ids from a block of 50 per model_index.
 * UpdateModelSize folds every entity's bounding box into globalMin and globalMax, then derives the
 * sizes, scaleTo100 and the origin-spanning corners K1 and K2. CenterTheModel,
 * DrawCoordinatePlanes, DrawCoordinateAxes and DrawBoundingBox read those values, so
 * UpdateModelSize has to run after the entities change and before those draw. Several draw methods
 * change global OpenGL state, such as lighting, and leave it changed.
 */
using System;
using System.Windows.Forms;
using openglFramework.Geometry;
using openglFramework.Standard;
using openglFramework.Standard.Cameras;
using System.Collections;
using OpenGL;

namespace openglFramework
{
    /// <summary>
    /// The groups are public fields, so callers add entities straight into a group's entities list;
    /// nothing in this class reacts to that until UpdateModelSize or FormAllDisplayLists is called
    /// again.
    /// </summary>
    public class Model
    {
        /// <summary>
        /// Numeric values of the OpenGL enums this class passes to the gl wrapper as plain ints;
        /// each must keep its exact value, or the driver receives a different mode.
        /// </summary>
        private const int GL_LINES = 0x0001;
        private const int GL_LINE_LOOP = 0x0002;
        private const int GL_QUADS = 0x0007;
        private const int GL_SRC_ALPHA = 0x0302;
        private const int GL_ONE_MINUS_SRC_ALPHA = 0x0303;
        private const int GL_FRONT_AND_BACK = 0x0408;
        private const int GL_LINE_STIPPLE = 0x0B24;
        private const int GL_LIGHTING = 0x0B50;
        private const int GL_BLEND = 0x0BE2;
        private const int GL_FILL = 0x1B02;

        /// <summary>
        /// Base for this model's display-list ids; the constructor computes model_index * 50 +
        /// offset in uint arithmetic, which wraps silently once the product passes uint.MaxValue.
        /// </summary>
        public uint model_index;

        public EntityGroup lstrakes;   //  L-strake
        public EntityGroup tstrakes;   //  T-strake
        public EntityGroup panels;     //  quadrilateral panels
        public EntityGroup points;     //  pure points
        public EntityGroup CouBeaPoints;   //  points on coupesbeam
        public EntityGroup StiPoints;   //  points on stiffeners
        public EntityGroup OpePoints;   //  points on Tops of openings
        public EntityGroup PilPoints;   //  points on TOps of pillars

        public EntityGroup FEPoints;  // finite element nodes

        public EntityGroup stiffeners; //  stiffeners
        public EntityGroup frames;     //  frames
        public EntityGroup girders;    //  girder
        public EntityGroup cbeams;     //  coupled beams
        public EntityGroup pillars;    //  pillars
        public EntityGroup openings;   //  openings
        public EntityGroup HullLines;  //  a sequence of points on the hull outer surface 

        public EntityGroup gridpoints; //  points
        public EntityGroup gridlines;  //  lines

        public EntityGroup FEQuads;  // FE quads
        // The view's own entities (imports, duplicates): the view draws them, the model sizes and selects them.
        public EntityGroup viewEntities = new EntityGroup { list_mode = false };


        /// <summary>
        /// Filled by UpdateModelSize as globalMax minus globalMin on each axis; an empty model gets
        /// 200, 200 and 100.
        /// </summary>
        public float xSize, ySize, zSize;    // size of the model in the corresponding dimension
        /// <summary>
        /// UpdateModelSize sets this to 100 divided by the box diagonal, so the diagonal of the
        /// scaled model measures 100 units; CenterTheModel multiplies its offsets by it.
        /// </summary>
        public float scaleTo100;    //  the scale, reducing the vessel size to less then 100
        /// <summary>
        /// K1 holds the box minimum and K2 the maximum, each clamped so the span includes zero on
        /// every axis; the coordinate planes and axes are drawn between them.
        /// </summary>
        public Vector K0, K1, K2;   //  the origin point, and two points of coordinate planes

        /// <summary>
        /// Axis-aligned bounds of all entities, indexed 0 = x, 1 = y, 2 = z; they are allocated
        /// here so UpdateModelSize can pass their elements by ref to Entity.BoundingBox.
        /// </summary>
        public float[] globalMin = new float[3];
        public float[] globalMax = new float[3];
        /// <summary>
        /// Set to 19 in the constructor, matching the groups that receive display-list ids;
        /// viewEntities is not counted.
        /// </summary>
        public int number_of_entity_groups;

        /// <summary>
        /// Creates the nineteen groups and assigns ids inside a block of 50 per model: fill lists
        /// at offsets 1 to 19 and edge lists at 20 to 38. For model_index 2 that gives 101 to 119
        /// and 120 to 138. The next index starts at 151, so models with different indices never
        /// share ids, and index 0 uses 1 to 38.
        /// </summary>
        public Model(uint m_index)
        {
            model_index = m_index;
            number_of_entity_groups = 19;

            lstrakes = new EntityGroup();   //  L-strake
            tstrakes = new EntityGroup();   //  T-strake
            panels = new EntityGroup();     //  quadrilateral panels
            points = new EntityGroup();     //  pure points
            CouBeaPoints = new EntityGroup();   //  points on coupesbeam
            StiPoints = new EntityGroup();   //  points on stiffeners
            OpePoints = new EntityGroup();   //  points on Tops of openings
            PilPoints = new EntityGroup();   //  points on TOps of pillars

            FEPoints = new EntityGroup();  // finite element nodes

            stiffeners = new EntityGroup(); //  stiffeners
            frames = new EntityGroup();     //  frames
            girders = new EntityGroup();    //  girder
            cbeams = new EntityGroup();    //  coupled beams
            pillars = new EntityGroup();    //  pillars
            openings = new EntityGroup();   //  openings
            HullLines = new EntityGroup();  //  a sequence of points on the hull outer surface 

            gridpoints = new EntityGroup(); //  points
            gridlines = new EntityGroup();  //  lines

            FEQuads = new EntityGroup();  // FE quads

            // Fill-list id per group; this offset order fixes which id belongs to which group, and
            // each offset must stay unique and below 50 to keep the blocks apart.
            lstrakes.ogl_list = model_index * 50 + 1;
            tstrakes.ogl_list = model_index * 50 + 2;
            panels.ogl_list = model_index * 50 + 3;
            points.ogl_list = model_index * 50 + 4;
            CouBeaPoints.ogl_list = model_index * 50 + 5;
            StiPoints.ogl_list = model_index * 50 + 6;
            OpePoints.ogl_list = model_index * 50 + 7;
            PilPoints.ogl_list = model_index * 50 + 8;
            stiffeners.ogl_list = model_index * 50 + 9;
            frames.ogl_list = model_index * 50 + 10;
            girders.ogl_list = model_index * 50 + 11;
            cbeams.ogl_list = model_index * 50 + 12;
            pillars.ogl_list = model_index * 50 + 13;
            openings.ogl_list = model_index * 50 + 14;
            HullLines.ogl_list = model_index * 50 + 15;
            gridpoints.ogl_list = model_index * 50 + 16;
            gridlines.ogl_list = model_index * 50 + 17;
            FEPoints.ogl_list = model_index * 50 + 18;
            FEQuads.ogl_list = model_index * 50 + 19;

            // Each edge-list id is the matching fill id plus 19 (lstrakes 1 → 20, FEQuads 19 →
            // 38), so adding a group means shifting this whole second block.
            lstrakes.ogl_list_edges = model_index * 50 + 20;
            tstrakes.ogl_list_edges = model_index * 50 + 21;
            panels.ogl_list_edges = model_index * 50 + 22;
            points.ogl_list_edges = model_index * 50 + 23;
            CouBeaPoints.ogl_list_edges = model_index * 50 + 24;
            StiPoints.ogl_list_edges = model_index * 50 + 25;
            OpePoints.ogl_list_edges = model_index * 50 + 26;
            PilPoints.ogl_list_edges = model_index * 50 + 27;
            stiffeners.ogl_list_edges = model_index * 50 + 28;
            frames.ogl_list_edges = model_index * 50 + 29;
            girders.ogl_list_edges = model_index * 50 + 30;
            cbeams.ogl_list_edges = model_index * 50 + 31;
            pillars.ogl_list_edges = model_index * 50 + 32;
            openings.ogl_list_edges = model_index * 50 + 33;
            HullLines.ogl_list_edges = model_index * 50 + 34;
            gridpoints.ogl_list_edges = model_index * 50 + 35;
            gridlines.ogl_list_edges = model_index * 50 + 36;
            FEPoints.ogl_list_edges = model_index * 50 + 37;
            FEQuads.ogl_list_edges = model_index * 50 + 38;
        }

        /// <summary>
        /// Empties only the nineteen structural and FE groups; viewEntities keeps its entries, and
        /// display lists, sizes and bounds stay as they were until FormAllDisplayLists and
        /// UpdateModelSize run again.
        /// </summary>
        public void ClearAllEntities()
        {
            lstrakes.entities.Clear();
            tstrakes.entities.Clear();
            panels.entities.Clear();
            points.entities.Clear();
            CouBeaPoints.entities.Clear();
            StiPoints.entities.Clear();
            OpePoints.entities.Clear();
            PilPoints.entities.Clear();
            stiffeners.entities.Clear();
            frames.entities.Clear();
            girders.entities.Clear();
            cbeams.entities.Clear();
            pillars.entities.Clear();
            openings.entities.Clear();
            HullLines.entities.Clear();
            gridpoints.entities.Clear();
            gridlines.entities.Clear();
            FEPoints.entities.Clear();
            FEQuads.entities.Clear();
        }

        /// <summary>
        /// Draws the surface groups first, under whatever lighting state the caller set, then turns
        /// lighting off for the line and point groups and returns with it still off. Moving a group
        /// above the gl.Disable call makes it lit, and the caller must switch lighting back on
        /// before the next lit pass.
        /// </summary>
        public void DrawModel()
        {
            lstrakes.DrawEntityGroup();
            tstrakes.DrawEntityGroup();
            panels.DrawEntityGroup();
            FEQuads.DrawEntityGroup();

            gl.Disable(GL_LIGHTING);

            stiffeners.DrawEntityGroup();
            frames.DrawEntityGroup();
            girders.DrawEntityGroup();
            points.DrawEntityGroup();
            CouBeaPoints.DrawEntityGroup();
            StiPoints.DrawEntityGroup();
            FEPoints.DrawEntityGroup();
            OpePoints.DrawEntityGroup();
            PilPoints.DrawEntityGroup();
            openings.DrawEntityGroup();
            pillars.DrawEntityGroup();
            HullLines.DrawEntityGroup();
            gridpoints.DrawEntityGroup();
            gridlines.DrawEntityGroup();
            cbeams.DrawEntityGroup();
        }

        /// <summary>
        /// Runs the edge pass for all nineteen groups without changing lighting itself, so their
        /// look depends on the state the caller or DrawModel left; viewEntities is not included
        /// here.
        /// </summary>
        public void DrawModelEdges()
        {
            lstrakes.DrawEntityGroupEdges();
            tstrakes.DrawEntityGroupEdges();
            panels.DrawEntityGroupEdges();
            FEQuads.DrawEntityGroupEdges();

            points.DrawEntityGroupEdges();
            CouBeaPoints.DrawEntityGroupEdges();
            StiPoints.DrawEntityGroupEdges();
            OpePoints.DrawEntityGroupEdges();
            PilPoints.DrawEntityGroupEdges();
            FEPoints.DrawEntityGroupEdges();
            stiffeners.DrawEntityGroupEdges();
            frames.DrawEntityGroupEdges();
            girders.DrawEntityGroupEdges();
            openings.DrawEntityGroupEdges();
            pillars.DrawEntityGroupEdges();
            HullLines.DrawEntityGroupEdges();
            cbeams.DrawEntityGroupEdges();
            gridpoints.DrawEntityGroupEdges();
            gridlines.DrawEntityGroupEdges();
        }

        /// <summary>
        /// Compiles lists for all nineteen groups under the ids the constructor assigned;
        /// viewEntities is skipped and was created with list_mode false.
        /// </summary>
        public void FormAllDisplayLists()
        {
            lstrakes.FormDisplayLists();
            tstrakes.FormDisplayLists();
            panels.FormDisplayLists();
            FEQuads.FormDisplayLists();

            points.FormDisplayLists();
            CouBeaPoints.FormDisplayLists();
            StiPoints.FormDisplayLists();
            OpePoints.FormDisplayLists();
            PilPoints.FormDisplayLists();
            FEPoints.FormDisplayLists();
            stiffeners.FormDisplayLists();
            frames.FormDisplayLists();
            girders.FormDisplayLists();
            cbeams.FormDisplayLists();
            pillars.FormDisplayLists();
            HullLines.FormDisplayLists();
            openings.FormDisplayLists();
            gridpoints.FormDisplayLists();
            gridlines.FormDisplayLists();
                }

        /// <summary>
        /// Sets one list_mode flag on all nineteen groups; viewEntities is left untouched.
        /// </summary>
        public void DisplayListMode(bool b)
        {
            lstrakes.list_mode = b;
            tstrakes.list_mode = b;
            panels.list_mode = b;
            FEQuads.list_mode = b;

            points.list_mode = b;
            CouBeaPoints.list_mode = b; 
            StiPoints.list_mode = b;
            OpePoints.list_mode = b;
            PilPoints.list_mode = b;
            FEPoints.list_mode = b;
            stiffeners.list_mode = b;

            frames.list_mode = b;
            girders.list_mode = b;
            cbeams.list_mode = b;
            pillars.list_mode = b;
            HullLines.list_mode = b;
            openings.list_mode = b;

            gridpoints.list_mode = b;
            gridlines.list_mode = b;
        }

        /// <summary>
        /// Draws each group tagged with its own number from 1 to 19, an order unrelated to the
        /// constructor's offsets (points is 1 here but offset 4 there). Whatever reads the back
        /// buffer has to map these same numbers back to groups, so renumbering breaks that mapping.
        /// viewEntities is not drawn in this pass.
        /// </summary>
        public void DrawModelForBackBuffer()
        {
            points.DrawEntityGroupForBackBuffer(1);
            CouBeaPoints.DrawEntityGroupForBackBuffer(2);
            StiPoints.DrawEntityGroupForBackBuffer(3);
            OpePoints.DrawEntityGroupForBackBuffer(4);
            PilPoints.DrawEntityGroupForBackBuffer(5);
            stiffeners.DrawEntityGroupForBackBuffer(6);
            frames.DrawEntityGroupForBackBuffer(7);
            girders.DrawEntityGroupForBackBuffer(8);
            openings.DrawEntityGroupForBackBuffer(9);
            pillars.DrawEntityGroupForBackBuffer(10);
            HullLines.DrawEntityGroupForBackBuffer(11);
            lstrakes.DrawEntityGroupForBackBuffer(12);
            tstrakes.DrawEntityGroupForBackBuffer(13);
            panels.DrawEntityGroupForBackBuffer(14);
            cbeams.DrawEntityGroupForBackBuffer(15);
            gridpoints.DrawEntityGroupForBackBuffer(16);
            gridlines.DrawEntityGroupForBackBuffer(17);
            FEPoints.DrawEntityGroupForBackBuffer(18);
            FEQuads.DrawEntityGroupForBackBuffer(19);
        }

        /// <summary>
        /// Applies one selection flag to twenty groups, viewEntities included, so select-all or
        /// clear-all also reaches the view's own entities.
        /// </summary>
        public void SetSelectionForAllEntities(bool selected)
        {
            points.SetSelectionForEntityGroup(selected);
            CouBeaPoints.SetSelectionForEntityGroup(selected);
            StiPoints.SetSelectionForEntityGroup(selected);
            OpePoints.SetSelectionForEntityGroup(selected);
            PilPoints.SetSelectionForEntityGroup(selected);
            stiffeners.SetSelectionForEntityGroup(selected);
            frames.SetSelectionForEntityGroup(selected);
            girders.SetSelectionForEntityGroup(selected);
            pillars.SetSelectionForEntityGroup(selected);
            HullLines.SetSelectionForEntityGroup(selected);
            lstrakes.SetSelectionForEntityGroup(selected);
            tstrakes.SetSelectionForEntityGroup(selected);
            panels.SetSelectionForEntityGroup(selected);
            cbeams.SetSelectionForEntityGroup(selected);
            openings.SetSelectionForEntityGroup(selected);
            gridpoints.SetSelectionForEntityGroup(selected);
            gridlines.SetSelectionForEntityGroup(selected);
            FEPoints.SetSelectionForEntityGroup(selected);
            FEQuads.SetSelectionForEntityGroup(selected);
            viewEntities.SetSelectionForEntityGroup(selected);
        }

        /// <summary>
        /// Inverts selection over the same twenty groups as SetSelectionForAllEntities, each group
        /// handling only its own entities.
        /// </summary>
        public void InvertSelectionForAllEntities()
        {
            points.InvertSelectionForEntityGroup();
            CouBeaPoints.InvertSelectionForEntityGroup();
            StiPoints.InvertSelectionForEntityGroup();
            OpePoints.InvertSelectionForEntityGroup();
            PilPoints.InvertSelectionForEntityGroup();
            stiffeners.InvertSelectionForEntityGroup();
            frames.InvertSelectionForEntityGroup();
            girders.InvertSelectionForEntityGroup();
            pillars.InvertSelectionForEntityGroup();
            HullLines.InvertSelectionForEntityGroup();
            lstrakes.InvertSelectionForEntityGroup();
            tstrakes.InvertSelectionForEntityGroup();
            panels.InvertSelectionForEntityGroup();
            cbeams.InvertSelectionForEntityGroup();
            openings.InvertSelectionForEntityGroup();
            gridpoints.InvertSelectionForEntityGroup();
            gridlines.InvertSelectionForEntityGroup();
            FEPoints.InvertSelectionForEntityGroup();
            FEQuads.InvertSelectionForEntityGroup();
            viewEntities.InvertSelectionForEntityGroup();
        }

        /// <summary>
        /// Appends selected entities group by group, so the list order follows this call order,
        /// with points first and viewEntities last. This method does not clear selItems itself, and
        /// every group receives the same list instance through the ref.
        /// </summary>
        public void FillArrayListWithAllSelectedEntities(ref ArrayList selItems)
        {
            points.FillArrayListWithSelectedEntities(ref selItems);
            CouBeaPoints.FillArrayListWithSelectedEntities(ref selItems);
            StiPoints.FillArrayListWithSelectedEntities(ref selItems);
            OpePoints.FillArrayListWithSelectedEntities(ref selItems);
            PilPoints.FillArrayListWithSelectedEntities(ref selItems);
            stiffeners.FillArrayListWithSelectedEntities(ref selItems);
            frames.FillArrayListWithSelectedEntities(ref selItems);
            girders.FillArrayListWithSelectedEntities(ref selItems);
            pillars.FillArrayListWithSelectedEntities(ref selItems);
            HullLines.FillArrayListWithSelectedEntities(ref selItems);
            lstrakes.FillArrayListWithSelectedEntities(ref selItems);
            tstrakes.FillArrayListWithSelectedEntities(ref selItems);
            panels.FillArrayListWithSelectedEntities(ref selItems);
            cbeams.FillArrayListWithSelectedEntities(ref selItems);
            openings.FillArrayListWithSelectedEntities(ref selItems);
            gridpoints.FillArrayListWithSelectedEntities(ref selItems);
            gridlines.FillArrayListWithSelectedEntities(ref selItems);
            FEPoints.FillArrayListWithSelectedEntities(ref selItems);
            FEQuads.FillArrayListWithSelectedEntities(ref selItems);
            viewEntities.FillArrayListWithSelectedEntities(ref selItems);
        }

        /// <summary>
        /// Forwards the flip to every group, point and line groups included, and leaves it to each
        /// group what a flip means for its entities.
        /// </summary>
        public void FlipNormalsForAllSelectedEntities()
        {
            points.FlipNormalsForSelectedEntities();
            CouBeaPoints.FlipNormalsForSelectedEntities();
            StiPoints.FlipNormalsForSelectedEntities();
            OpePoints.FlipNormalsForSelectedEntities();
            PilPoints.FlipNormalsForSelectedEntities();
            stiffeners.FlipNormalsForSelectedEntities();
            frames.FlipNormalsForSelectedEntities();
            girders.FlipNormalsForSelectedEntities();
            pillars.FlipNormalsForSelectedEntities();
            HullLines.FlipNormalsForSelectedEntities();
            lstrakes.FlipNormalsForSelectedEntities();
            tstrakes.FlipNormalsForSelectedEntities();
            panels.FlipNormalsForSelectedEntities();
            cbeams.FlipNormalsForSelectedEntities();
            openings.FlipNormalsForSelectedEntities();
            gridpoints.FlipNormalsForSelectedEntities();
            gridlines.FlipNormalsForSelectedEntities();
            FEPoints.FlipNormalsForSelectedEntities();
            FEQuads.FlipNormalsForSelectedEntities();
            viewEntities.FlipNormalsForSelectedEntities();
        }

        /// <summary>
        /// Removes the selected entities group by group.
        /// </summary>
        public void DeleteAllSelectedEntities()
        {
            // This method refreshes neither bounds nor display lists; sizing and list rebuilding
            // are separate calls.
            points.DeleteSelectedEntities();
            CouBeaPoints.DeleteSelectedEntities();
            StiPoints.DeleteSelectedEntities();
            OpePoints.DeleteSelectedEntities();
            PilPoints.DeleteSelectedEntities();
            stiffeners.DeleteSelectedEntities();
            frames.DeleteSelectedEntities();
            girders.DeleteSelectedEntities();
            pillars.DeleteSelectedEntities();
            HullLines.DeleteSelectedEntities();
            lstrakes.DeleteSelectedEntities();
            tstrakes.DeleteSelectedEntities();
            panels.DeleteSelectedEntities();
            cbeams.DeleteSelectedEntities();
            openings.DeleteSelectedEntities();
            gridpoints.DeleteSelectedEntities();
            gridlines.DeleteSelectedEntities();
            FEPoints.DeleteSelectedEntities();
            FEQuads.DeleteSelectedEntities();
            viewEntities.DeleteSelectedEntities();

        }

        /// <summary>
        /// Sums the counts of all twenty groups; UpdateModelSize chooses its default box when this
        /// is zero, so a model holding only view entities still counts as non-empty.
        /// </summary>
        public int NumberOfEntities()
        {
            return (
                cbeams.entities.Count + 
                lstrakes.entities.Count + 
                tstrakes.entities.Count + 
                pillars.entities.Count + 
                openings.entities.Count + 
                points.entities.Count + 
                stiffeners.entities.Count + 
                frames.entities.Count + 
                girders.entities.Count + 
                CouBeaPoints.entities.Count +
                StiPoints.entities.Count +
                OpePoints.entities.Count +
                PilPoints.entities.Count +
                panels.entities.Count + 
                HullLines.entities.Count + 
                gridpoints.entities.Count + 
                gridlines.entities.Count +
                FEPoints.entities.Count +
                FEQuads.entities.Count +
                viewEntities.entities.Count) ;
        }

        public void UpdateModelSize()
        {
            // With no entities there is nothing to fold, so a fixed 200 by 200 by 100 box centred
            // on the origin is used; its diagonal is sqrt(200² + 200² + 100²) = 300, which gives
            // scaleTo100 = 100 / 300 ≈ 0.333.
            if (NumberOfEntities() == 0)
            {
                globalMin[0] = -100;
                globalMin[1] = -100;
                globalMin[2] = -50;
                globalMax[0] = 100;
                globalMax[1] = 100;
                globalMax[2] = 50;
            }
            else
            {
                // Starts from an inverted box (MaxValue for the minimums, MinValue for the
                // maximums) so the values folded in by BoundingBox replace the starting ones; one
                // entity spanning x 10 to 60 leaves globalMin[0] = 10 and globalMax[0] = 60.
                globalMin[0] = float.MaxValue;
                globalMin[1] = float.MaxValue;
                globalMin[2] = float.MaxValue;
                globalMax[0] = float.MinValue;
                globalMax[1] = float.MinValue;
                globalMax[2] = float.MinValue;

                // Every loop passes the same six array elements by ref, so each entity widens the
                // shared box in place, and the group order does not change the final min/max
                // bounds.
                foreach (Entity entity in cbeams.entities)
                {
                    entity.BoundingBox(
                        ref globalMin[0],
                        ref globalMin[1],
                        ref globalMin[2],
                        ref globalMax[0],
                        ref globalMax[1],
                        ref globalMax[2]);
                }

                foreach (Entity entity in lstrakes.entities)
                {
                    entity.BoundingBox(
                        ref globalMin[0],
                        ref globalMin[1],
                        ref globalMin[2],
                        ref globalMax[0],
                        ref globalMax[1],
                        ref globalMax[2]);
                }

                foreach (Entity entity in tstrakes.entities)
                {
                    entity.BoundingBox(
                        ref globalMin[0],
                        ref globalMin[1],
                        ref globalMin[2],
                        ref globalMax[0],
                        ref globalMax[1],
                        ref globalMax[2]);
                }

                foreach (Entity entity in panels.entities)
                {
                    entity.BoundingBox(
                        ref globalMin[0],
                        ref globalMin[1],
                        ref globalMin[2],
                        ref globalMax[0],
                        ref globalMax[1],
                        ref globalMax[2]);
                }

                foreach (Entity entity in openings.entities)
                {
                    entity.BoundingBox(
                        ref globalMin[0],
                        ref globalMin[1],
                        ref globalMin[2],
                        ref globalMax[0],
                        ref globalMax[1],
                        ref globalMax[2]);
                }
                foreach (Entity entity in pillars.entities)
                {
                    entity.BoundingBox(
                        ref globalMin[0],
                        ref globalMin[1],
                        ref globalMin[2],
                        ref globalMax[0],
                        ref globalMax[1],
                        ref globalMax[2]);
                }



                foreach (Entity entity in HullLines.entities)
                {
                    entity.BoundingBox(
                        ref globalMin[0],
                        ref globalMin[1],
                        ref globalMin[2],
                        ref globalMax[0],
                        ref globalMax[1],
                        ref globalMax[2]);
                }

                foreach (Entity entity in points.entities)
                {
                    entity.BoundingBox(
                        ref globalMin[0],
                        ref globalMin[1],
                        ref globalMin[2],
                        ref globalMax[0],
                        ref globalMax[1],
                        ref globalMax[2]);
                }

                foreach (Entity entity in CouBeaPoints.entities)
                {
                    entity.BoundingBox(
                        ref globalMin[0],
                        ref globalMin[1],
                        ref globalMin[2],
                        ref globalMax[0],
                        ref globalMax[1],
                        ref globalMax[2]);
                }

                foreach (Entity entity in StiPoints.entities)
                {
                    entity.BoundingBox(
                        ref globalMin[0],
                        ref globalMin[1],
                        ref globalMin[2],
                        ref globalMax[0],
                        ref globalMax[1],
                        ref globalMax[2]);
                }
                foreach (Entity entity in OpePoints.entities)
                {
                    entity.BoundingBox(
                        ref globalMin[0],
                        ref globalMin[1],
                        ref globalMin[2],
                        ref globalMax[0],
                        ref globalMax[1],
                        ref globalMax[2]);
                }
                foreach (Entity entity in PilPoints.entities)
                {
                    entity.BoundingBox(
                        ref globalMin[0],
                        ref globalMin[1],
                        ref globalMin[2],
                        ref globalMax[0],
                        ref globalMax[1],
                        ref globalMax[2]);
                }

                foreach (Entity entity in stiffeners.entities)
                {
                    entity.BoundingBox(
                        ref globalMin[0],
                        ref globalMin[1],
                        ref globalMin[2],
                        ref globalMax[0],
                        ref globalMax[1],
                        ref globalMax[2]);
                }

                foreach (Entity entity in stiffeners.entities)
                {
                    entity.BoundingBox(
                        ref globalMin[0],
                        ref globalMin[1],
                        ref globalMin[2],
                        ref globalMax[0],
                        ref globalMax[1],
                        ref globalMax[2]);
                }

                foreach (Entity entity in stiffeners.entities)
                {
                    entity.BoundingBox(
                        ref globalMin[0],
                        ref globalMin[1],
                        ref globalMin[2],
                        ref globalMax[0],
                        ref globalMax[1],
                        ref globalMax[2]);
                }

                foreach (Entity entity in frames.entities)
                {
                    entity.BoundingBox(
                        ref globalMin[0],
                        ref globalMin[1],
                        ref globalMin[2],
                        ref globalMax[0],
                        ref globalMax[1],
                        ref globalMax[2]);
                }

                foreach (Entity entity in girders.entities)
                {
                    entity.BoundingBox(
                        ref globalMin[0],
                        ref globalMin[1],
                        ref globalMin[2],
                        ref globalMax[0],
                        ref globalMax[1],
                        ref globalMax[2]);
                }

                foreach (Entity entity in gridpoints.entities)
                {
                    entity.BoundingBox(
                        ref globalMin[0],
                        ref globalMin[1],
                        ref globalMin[2],
                        ref globalMax[0],
                        ref globalMax[1],
                        ref globalMax[2]);
                }

                foreach (Entity entity in gridlines.entities)
                {
                    entity.BoundingBox(
                        ref globalMin[0],
                        ref globalMin[1],
                        ref globalMin[2],
                        ref globalMax[0],
                        ref globalMax[1],
                        ref globalMax[2]);
                }

                foreach (Entity entity in FEPoints.entities)
                {
                    entity.BoundingBox(
                        ref globalMin[0],
                        ref globalMin[1],
                        ref globalMin[2],
                        ref globalMax[0],
                        ref globalMax[1],
                        ref globalMax[2]);
                }

                foreach (Entity entity in viewEntities.entities)
                    entity.BoundingBox(ref globalMin[0], ref globalMin[1], ref globalMin[2], ref globalMax[0], ref globalMax[1], ref globalMax[2]);

                foreach (Entity entity in FEQuads.entities)
                {
                    entity.BoundingBox(
                        ref globalMin[0],
                        ref globalMin[1],
                        ref globalMin[2],
                        ref globalMax[0],
                        ref globalMax[1],
                        ref globalMax[2]);
                }
            }

            // The sizes are computed after either branch, so an empty model also gets 200, 200 and
            // 100.
            xSize = globalMax[0] - globalMin[0];
            ySize = globalMax[1] - globalMin[1];
            zSize = globalMax[2] - globalMin[2];
            // Diagonal length of the box; scaleTo100 is 100 divided by it, so a box of 30 by 40 by
            // 0 has diagonal 50 and scale 2.
            float maxSize = (float)Math.Sqrt(
                                    (double)(
                                    xSize*xSize +
                                    ySize * ySize +
                                    zSize * zSize));
            scaleTo100 = 100/maxSize;

            // K1 is the minimum corner, raised to zero on any axis where it lies above zero:
            // globalMin[0] = 10 gives K1.x = 0, while -5 stays -5.
            K1.x = globalMin[0]; if (K1.x > 0) K1.x = 0;
            K1.y = globalMin[1]; if (K1.y > 0) K1.y = 0;
            K1.z = globalMin[2]; if (K1.z > 0) K1.z = 0;

            // K2 is globalMax (min plus size), lowered to zero on any axis where it lies below
            // zero, so K1 ≤ 0 ≤ K2 holds on each axis and the planes and axes drawn from them
            // cover both the model range and the origin.
            K2.x = globalMin[0] + xSize; if (K2.x < 0) K2.x = 0;
            K2.y = globalMin[1] + ySize; if (K2.y < 0) K2.y = 0;
            K2.z = globalMin[2] + zSize; if (K2.z < 0) K2.z = 0;
        }

        /// <summary>
        /// Folds each entity's 2D rectangle into the four ref values without resetting them, so the
        /// caller must seed them first, for example with an inverted range. The foreach casts every
        /// entity to EntityStandard, so an entity of another type in any of these groups throws
        /// InvalidCastException. Unlike UpdateModelSize, it writes none of the model's fields.
        /// </summary>
        public void UpdateModelRect(ref float globalLeft, ref float globalBottom, ref float globalRight, ref float globalTop)
        {
            foreach (EntityStandard entity in cbeams.entities)
            {
                entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
            }

            foreach (EntityStandard entity in lstrakes.entities)
            {
                entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
            }

            foreach (EntityStandard entity in tstrakes.entities)
            {
                entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
            }

            foreach (EntityStandard entity in panels.entities)
            {
                entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
            }

            foreach (EntityStandard entity in openings.entities)
            {
                entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
            }

            foreach (EntityStandard entity in pillars.entities)
            {
                entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
            }

            foreach (EntityStandard entity in HullLines.entities)
            {
                entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
            }

            foreach (EntityStandard entity in points.entities)
            {
                entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
            }

            foreach (EntityStandard entity in CouBeaPoints.entities)
            {
                entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
            }

            foreach (EntityStandard entity in StiPoints.entities)
            {
                entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
            }

            foreach (EntityStandard entity in OpePoints.entities)
            {
                entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
            }

            foreach (EntityStandard entity in PilPoints.entities)
            {
                entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
            }

            foreach (EntityStandard entity in stiffeners.entities)
            {
                entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
            }

            foreach (EntityStandard entity in frames.entities)
            {
                entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
            }

            foreach (EntityStandard entity in girders.entities)
            {
                entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
            }

            foreach (EntityStandard entity in gridpoints.entities)
            {
                entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
            }

            foreach (EntityStandard entity in gridlines.entities)
            {
                entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
            }

            foreach (EntityStandard entity in FEPoints.entities)
            {
                entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
            }

            foreach (EntityStandard entity in FEQuads.entities)
            {
                entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
            }

            foreach (EntityStandard entity in viewEntities.entities)
                entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
        }

        /// <summary>
        /// Moves the box centre to the origin in scaled units: the centre, globalMin plus half the
        /// size, is multiplied by scaleTo100, which fits a scale by scaleTo100 applied after this
        /// call on the matrix stack. It needs UpdateModelSize to have run first. For x from 0 to 60
        /// with scale 0.5, x is translated by -15.
        /// </summary>
        public void CenterTheModel()
        {
            gl.Translatef(-(globalMin[0] + xSize / 2) * scaleTo100,
                          -(globalMin[1] + ySize / 2) * scaleTo100,
                          -(globalMin[2] + zSize / 2) * scaleTo100);
        }

        // coordinate planes
        public void DrawCoordinatePlanes()
        {
            // Fill mode makes the quads render as surfaces even if the caller left line mode on;
            // this setting is not undone at the end.
            gl.PolygonMode(GL_FRONT_AND_BACK, GL_FILL);
            // Source-alpha blending with depth writes off makes the planes translucent and keeps
            // them out of the depth buffer, so geometry drawn later behind them is not hidden;
            // depth writes are turned back on and blending off below.
            gl.Enable(GL_BLEND);
            gl.DepthMask(false);
            gl.BlendFunc(GL_SRC_ALPHA, GL_ONE_MINUS_SRC_ALPHA);

            // Grey at alpha 90 of 255, about 35 percent opacity; each plane is one quad spanning
            // K1 to K2 in two axes, with the third coordinate at zero.
            gl.Color4ub(80, 80, 80, 90);
            gl.Begin(GL_QUADS);
            //  XY-plane
            gl.Vertex3f(K1.x, K1.y, 0);
            gl.Vertex3f(K1.x, K2.y, 0);
            gl.Vertex3f(K2.x, K2.y, 0);
            gl.Vertex3f(K2.x, K1.y, 0);
            //  XZ-plane
            gl.Vertex3f(K1.x, 0, K1.z);
            gl.Vertex3f(K1.x, 0, K2.z);
            gl.Vertex3f(K2.x, 0, K2.z);
            gl.Vertex3f(K2.x, 0, K1.z);

            //  YZ-plane
            gl.Vertex3f(0, K1.y, K1.z);
            gl.Vertex3f(0, K1.y, K2.z);
            gl.Vertex3f(0, K2.y, K2.z);
            gl.Vertex3f(0, K2.y, K1.z);
            gl.End();

            gl.DepthMask(true);
            gl.Disable(GL_BLEND);
        }

        //  coordinate axes
        public void DrawCoordinateAxes()
        {
            // Three black segments through the origin, from K1 to K2 along each axis; the caller's
            // lighting and line-width state apply to them.
            gl.Color3ub(0, 0, 0);
            gl.Begin(GL_LINES);
            //  X-axis
            gl.Vertex3f(K1.x, 0, 0);
            gl.Vertex3f(K2.x, 0, 0);

            //  Y-axis
            gl.Vertex3f(0, K1.y, 0);
            gl.Vertex3f(0, K2.y, 0);

            //  Z-axis
            gl.Vertex3f(0, 0, K1.z);
            gl.Vertex3f(0, 0, K2.z);
            gl.End();
        }

        /// <summary>
        /// Outlines the globalMin–globalMax box with dashed lines: two loops for the faces at
        /// minimum and maximum z, then four segments joining their corners, twelve edges in all.
        /// </summary>
        public void DrawBoundingBox()
        {
            gl.LineWidth(1.0f);
            gl.Color3ub(85, 85, 85);
            gl.Disable(GL_LIGHTING);
            // Stipple repeat factor 1; lighting was switched off just above so the fixed grey
            // colour is drawn unlit.
            gl.LineStipple(1, 0x0F0F);
            gl.Enable(GL_LINE_STIPPLE);

            gl.Begin(GL_LINE_LOOP);
            gl.Vertex3f(globalMin[0], globalMin[1], globalMin[2]);
            gl.Vertex3f(globalMax[0], globalMin[1], globalMin[2]);
            gl.Vertex3f(globalMax[0], globalMax[1], globalMin[2]);
            gl.Vertex3f(globalMin[0], globalMax[1], globalMin[2]);
            gl.End();
            gl.Begin(GL_LINE_LOOP);
            gl.Vertex3f(globalMin[0], globalMin[1], globalMax[2]);
            gl.Vertex3f(globalMax[0], globalMin[1], globalMax[2]);
            gl.Vertex3f(globalMax[0], globalMax[1], globalMax[2]);
            gl.Vertex3f(globalMin[0], globalMax[1], globalMax[2]);
            gl.End();

            gl.Begin(GL_LINES);
            gl.Vertex3f(globalMin[0], globalMin[1], globalMin[2]);
            gl.Vertex3f(globalMin[0], globalMin[1], globalMax[2]);
            gl.Vertex3f(globalMax[0], globalMin[1], globalMin[2]);
            gl.Vertex3f(globalMax[0], globalMin[1], globalMax[2]);
            gl.Vertex3f(globalMax[0], globalMax[1], globalMin[2]);
            gl.Vertex3f(globalMax[0], globalMax[1], globalMax[2]);
            gl.Vertex3f(globalMin[0], globalMax[1], globalMin[2]);
            gl.Vertex3f(globalMin[0], globalMax[1], globalMax[2]);
            gl.End();
            // Turns stipple off and lighting on when done, whatever the lighting state was before
            // the call.
            gl.Disable(GL_LINE_STIPPLE);
            gl.Enable(GL_LIGHTING);
        }
    }
}
