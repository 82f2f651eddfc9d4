using System;
using System.Drawing;
using OpenGL;

namespace openglFramework.Standard
{
    /// <summary>
    /// Root of every drawable entity: the model points, colours, selection flag and the draw
    /// steps the entity groups call.
    /// </summary>
    [Serializable]
    public abstract class Entity
    {
        protected float[,] vertices;
        protected float[,] vertices2D;
        protected Color color;
        protected Color colorEdges;
        protected bool selected;
        /// <summary>
        /// 0 draws the projection (line only), 1 draws in 3D.
        /// </summary>
        public int drawing_mode;

        public Entity() : this(Color.White) { }
        public Entity(Color color)
        {
            this.color = color;
            this.colorEdges = Color.Black;
            this.selected = false;
        }

        /// <summary>
        /// The array itself, so callers can change the points in place.
        /// </summary>
        public float[,] Vertices
        {
            get { return vertices; }
        }
        public Color Color
        {
            get { return color; }
            set { color = value; }
        }
        public bool Selected
        {
            get { return selected; }
            set { selected = value; }
        }

        /// <summary>
        /// Sets the selection colour or the entity colour, alpha included.
        /// </summary>
        protected void SetOpenGLColor()
        {
            Color c = selected ? EntityStandard.selectedColor : color;
            gl.Color4ub(c.R, c.G, c.B, c.A);
        }

        public virtual void Draw() { }
        /// <summary>
        /// Geometry only, with no colour calls, for the back-buffer pick.
        /// </summary>
        public virtual void DrawWithoutColor() { }
        public virtual void DrawEdges() { }
        /// <summary>
        /// Vertices only, inside a Begin/End the caller opens.
        /// </summary>
        public virtual void DrawList() { }
        public virtual void DrawEdgesList() { }
        public virtual void DrawWireframe()
        {
            Draw();
        }
        /// <summary>
        /// Vertex and vertex+normal pairs, inside the caller's GL_LINES.
        /// </summary>
        public virtual void DrawNormals() { }
        public virtual void DrawNodes()
        {
            gl.Begin(gl.GL_POINTS);
            for (int i = 0; i < vertices.GetLength(0); i++)
                gl.Vertex3f(vertices[i, 0], vertices[i, 1], vertices[i, 2]);
            gl.End();
        }
        public virtual void DrawForSelection(Color indexMappedColor)
        {
            gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
            DrawWithoutColor();
        }
        public virtual void LoadTexture(uint[] textureNames) { }

        /// <summary>
        /// Only widens the box passed in; the caller seeds it with inverted extremes.
        /// </summary>
        public virtual void BoundingBox(ref float xMin, ref float yMin, ref float zMin, ref float xMax, ref float yMax, ref float zMax)
        {
            for (int i = 0; i < vertices.GetLength(0); i++)
            {
                if (vertices[i, 0] < xMin) xMin = vertices[i, 0];
                if (vertices[i, 1] < yMin) yMin = vertices[i, 1];
                if (vertices[i, 2] < zMin) zMin = vertices[i, 2];
                if (vertices[i, 0] > xMax) xMax = vertices[i, 0];
                if (vertices[i, 1] > yMax) yMax = vertices[i, 1];
                if (vertices[i, 2] > zMax) zMax = vertices[i, 2];
            }
        }
    }
}
