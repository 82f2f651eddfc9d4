/*
 * Adds screen projection, copying and in-place transforming to Entity, plus refinement,
 * display-list and normal-flip hooks that do nothing unless a subclass overrides them.
 * BoundingRect reads the current OpenGL matrices and viewport, so it must run while the view's
 * transform is in place. Each point lands in vertices2D, which needs at least as many rows as
 * vertices.
 */
using System;
using System.Drawing;
using OpenGL;

namespace openglFramework.Standard
{
    /// <summary>
    /// Adds screen projection, refinement, copying and transforming to Entity.
    /// </summary>
    [Serializable]
    public abstract class EntityStandard : Entity
    {
        /// <summary>
        /// Static and shared, so changing it recolours every selected entity that SetOpenGLColor
        /// draws.
        /// </summary>
        public static Color selectedColor = Color.Green;

        public EntityStandard() { }
        public EntityStandard(Color color) : base(color) { }

        /// <summary>
        /// Projects every vertex to window coordinates with the current GL matrices, keeps them in
        /// vertices2D and widens the rectangle passed in.
        /// </summary>
        public virtual void BoundingRect(ref float left, ref float bottom, ref float right, ref float top)
        {
            double[] modelView = new double[16];
            double[] projection = new double[16];
            int[] viewport = new int[4];
            gl.GetDoublev(gl.MODELVIEW_MATRIX, modelView);
            gl.GetDoublev(gl.PROJECTION_MATRIX, projection);
            gl.GetIntegerv(gl.VIEWPORT, viewport);

            for (int i = 0; i < vertices.GetLength(0); i++)
            {
                double winX, winY, winZ;
                // Window coordinates from glu.Project start at the viewport's bottom-left; winZ is
                // dropped.
                glu.Project(vertices[i, 0], vertices[i, 1], vertices[i, 2], modelView, projection, viewport, out winX, out winY, out winZ);
                vertices2D[i, 0] = (float)winX;
                vertices2D[i, 1] = (float)winY;
                if (vertices2D[i, 0] < left) left = vertices2D[i, 0];
                if (vertices2D[i, 0] > right) right = vertices2D[i, 0];
                if (vertices2D[i, 1] < bottom) bottom = vertices2D[i, 1];
                if (vertices2D[i, 1] > top) top = vertices2D[i, 1];
            }
        }

        public virtual void UpdateRefinement(float chordalErr) { }
        public virtual void UpdateDisplayLists() { }
        public virtual void FlipNormal() { }

        /// <summary>
        /// A member-wise copy with its own point arrays.
        /// </summary>
        public virtual EntityStandard Duplicate()
        {
            // MemberwiseClone is shallow, so only the two point arrays below get their own copies
            // and other reference fields stay shared.
            EntityStandard e = (EntityStandard)MemberwiseClone();
            if (vertices != null) e.vertices = (float[,])vertices.Clone();
            if (vertices2D != null) e.vertices2D = (float[,])vertices2D.Clone();
            // The copy starts unselected, so it draws in its own colour.
            e.selected = false;
            return e;
        }

        public virtual void ApplyTransform(Geometry.Transformation t)
        {
            // Points change in place; vertices2D stays stale until BoundingRect runs again.
            for (int i = 0; i < vertices.GetLength(0); i++)
                t.Apply(ref vertices[i, 0], ref vertices[i, 1], ref vertices[i, 2]);
        }
    }
}
