/*
 * Keeps an ordered list of drawable entities and renders them in one of two ways, chosen by
 * list_mode: by replaying two compiled OpenGL display lists (one for faces, one for edges), or by
 * drawing each entity directly. In list mode, changes to the entities show only after
 * FormDisplayLists runs again; SetDrawingMode calls it itself. Picking works through OpenGL
 * name-stack selection or back-buffer color coding, and both identify an entity by its position in
 * entities. The show flag stops every draw and gather call, but the selection, flip and delete
 * methods ignore it.
 */
using System.Collections;
using OpenGL;

namespace openglFramework
{
    public class EntityGroup
    {
        /// <summary>
        /// OpenGL display list names for the face and edge drawings; FormDisplayLists deletes and
        /// recompiles the lists under these same names.
        /// </summary>
        public uint ogl_list;
        public uint ogl_list_edges;
        /// <summary>
        /// When true, drawing replays the compiled lists, selection drawing and selected-item
        /// gathering do nothing, and the back-buffer pass paints every entity plain white.
        /// </summary>
        public bool list_mode;
        public ArrayList entities = new ArrayList();
        public bool show;
        public EntityGroup()
        {
            list_mode = true;
            show = true;
        }
        public void DrawEntityGroup()
        {
            if (show)
            {
                if (list_mode)
                    gl.CallList(ogl_list);
                else
                    foreach (Standard.Entity e in entities)
                        e.Draw();
            }
        }
        public void DrawEntityGroupEdges()
        {
            if (show)
            {
                if (list_mode)
                    gl.CallList(ogl_list_edges);
                else
                    foreach (Standard.Entity e in entities)
                        e.DrawEdges();
            }
        }
        public void SetDrawingMode(int mode)
        {
            foreach (Standard.Entity e in entities)
                e.drawing_mode = mode;
            // Recompiles so that the list-mode output reflects the new mode.
            FormDisplayLists();
        }
        public void FormDisplayLists()
        {
            // An old list under the same name is deleted first, so NewList starts empty;
            // GL_COMPILE below only records the draw calls.
            if (gl.IsList(ogl_list))
                gl.DeleteLists(ogl_list, 1);
            gl.NewList(ogl_list, gl.GL_COMPILE);
            foreach (object o in entities)
            {
                Standard.Entity e = (Standard.Entity)o;
                e.Draw();
            }
            gl.EndList();
            if (gl.IsList(ogl_list_edges))
                gl.DeleteLists(ogl_list_edges, 1);
            gl.NewList(ogl_list_edges, gl.GL_COMPILE);
            foreach (object o in entities)
            {
                Standard.Entity e = (Standard.Entity)o;
                e.DrawEdges();
            }
            gl.EndList();
        }
        public void DrawEntityGroupForSelection()
        {
            if (show)
                if (!list_mode)
                {
                    // LoadName replaces the one pushed name for each entity, so a selection hit
                    // reports the entity's index in entities, counting from 0.
                    gl.InitNames();
                    gl.PushName(0);
                    uint index = 0;
                    foreach (Standard.Entity e in entities)
                    {
                        gl.LoadName(index);
                        e.Draw();
                        index++;
                    }
                }
        }
        public void DrawEntityGroupForBackBuffer(byte group)
        {
            if (show)
            {
                if (!list_mode)
                {
                    //a unique color is given to each entity
                    uint index = 0;
                    foreach (object o in entities)
                    {
                        Standard.Entity e = (Standard.Entity)o;
                        // The index is split into low, middle and high bytes for red, green and
                        // blue, and alpha carries the group; e.g. index 300 gives R 44, G 1, B 0.
                        gl.Color4ub((byte)(index % 256), (byte)((index >> 8) % 256), (byte)((index >> 16) % 256), group);
                        e.DrawWithoutColor();
                        index++;
                    }
                }
                else
                    foreach (object o in entities)
                    {
                        Standard.Entity e = (Standard.Entity)o;
                        gl.Color4ub(255, 255, 255, 255);
                        e.DrawWithoutColor();
                    }
            }
        }
        public void FillArrayListWithSelectedEntities(ref ArrayList selItems)
        {
            if (show)
            {
                if (!list_mode)
                {
                    // Appends to the caller's list without clearing it, so calls on several groups
                    // collect all their selections.
                    foreach (Standard.Entity e in entities)
                        if (e.Selected)
                            selItems.Add(e);
                }
            }
        }
        public void SetSelectionForEntityGroup(bool selected)
        {
            foreach (Standard.Entity e in entities)
                e.Selected = selected;
        }
        public void InvertSelectionForEntityGroup()
        {
            foreach (Standard.Entity e in entities)
                e.Selected = !e.Selected;
        }

        public void FlipNormalsForSelectedEntities()
        {
            foreach (Standard.EntityStandard e in entities)
                if (e.Selected)
                    e.FlipNormal();
        }
        public void DeleteSelectedEntities()
        {
            // Walks backwards so that each RemoveAt shifts only elements that were already
            // checked.
            for (int i = entities.Count - 1; i >= 0; i--)
                if (((Standard.EntityStandard)(entities[i])).Selected)
                    entities.RemoveAt(i);
        }
    }
}
