using System;
using openglFramework;
using openglFramework.Geometry;
using System.Drawing;
using System.Runtime;

namespace openglFramework.Standard
{
    /// <summary>
    /// This entity represents a beam end composed of many vertices.
    /// </summary>
    [Serializable()]
    public class entCoupledBeam : EntityProfessional
    {
        private const int GL_LIGHTING = 2896;
        private const int GL_BLEND = 3042;
        private const int GL_SRC_ALPHA = 770;
        private const int GL_ONE_MINUS_SRC_ALPHA = 771;
        private const int GL_LINE_STRIP = 3;
        private const int GL_QUAD_STRIP = 8;

        private int numVertices;
        private float length;
        private float modelLength;
        /// <summary>
        /// Not serialized, so after deserialization it is 0. Closed then reports false and
        /// AddVertex starts overwriting at slot 0.
        /// </summary>
        [NonSerialized()] private int vIndex;

        public entCoupledBeam() { }

        /// <summary>
        /// Construtctor that create a coupled beam entity.
        /// </summary>
        /// <param name="numVertices">Number of vertices for the strip.</param>
        /// <param name="color">COlor to represent the strip.</param>
        public entCoupledBeam(int numVertices, Color color, float mL)
            : base(color)
        {
            this.numVertices = numVertices;
            // The arrays have a fixed capacity of numVertices. A further AddVertex call throws
            // IndexOutOfRange.
            this.vertices = new float[numVertices, 3];
            this.vertices2D = new float[numVertices, 2];
            this.vIndex = 0;
            this.length = 0;
            this.modelLength = mL;
        }

        /// <summary>
        /// Method to add a new vertex for the beam end
        /// </summary>
        public void AddVertex(float[] v)
        {
            this.vertices[this.vIndex, 0] = v[0];
            this.vertices[this.vIndex, 1] = v[1];
            this.vertices[this.vIndex, 2] = v[2];
            // Length is the sum of the segment lengths between consecutive added vertices. For
            // example, (0,0,0) then (3,4,0) gives 5.
            if (vIndex > 0)
            {
                float[] v_ = new float[3];
                { v_[0] = vertices[vIndex - 1, 0]; v_[1] = vertices[vIndex - 1, 1]; v_[2] = vertices[vIndex - 1, 2]; }
                this.length += (float)System.Math.Sqrt((v[0] - v_[0]) * (v[0] - v_[0]) + (v[1] - v_[1]) * (v[1] - v_[1]) + (v[2] - v_[2]) * (v[2] - v_[2]));
            }
            this.vIndex++;
        }

        /// <summary>
        /// Gets the number of vertices
        /// </summary>
        public int nVertices
        {
            get { return this.numVertices; }
        }

        /// <summary>
        /// Get the length of the Hull
        /// </summary>
        public float Length
        {
            get { return this.length; }
        }

        /// <summary>
        /// Returns if the Hull is closed or not.
        /// </summary>
        public bool Closed
        {
            get
            {
                bool closed = false;
                // Exact float equality between the last added vertex and the first, with no
                // tolerance.
                if (vIndex > 0) closed = (vertices[vIndex - 1, 0] == vertices[0, 0] && vertices[vIndex - 1, 1] == vertices[0, 1] && vertices[vIndex - 1, 2] == vertices[0, 2]);
                return closed;
            }
        }

        /// <summary>
        /// Draw the entity in the screen.
        /// </summary>
        public override void Draw()
        {
            OpenGL.gl.Enable(GL_BLEND);
            // Depth writes are off while blending so translucent faces don't hide geometry drawn
            // later. Both settings are restored at the end.
            OpenGL.gl.DepthMask(false);
            OpenGL.gl.BlendFunc(GL_SRC_ALPHA, GL_ONE_MINUS_SRC_ALPHA);
            SetOpenGLColor();
            OpenGL.gl.Disable(GL_LIGHTING);
            OpenGL.gl.Begin(GL_QUAD_STRIP);
            // Draws over all numVertices slots, including any not yet filled by AddVertex, which
            // stay at the origin.
            for (int i = 0; i < vertices.GetLength(0); i++)
            {
                OpenGL.gl.Vertex3f(vertices[i, 0], vertices[i, 1], vertices[i, 2]);
                // Each profile vertex is paired with the same vertex shifted by modelLength in X,
                // which forms the strip.
                OpenGL.gl.Vertex3f(vertices[i, 0] + modelLength, vertices[i, 1], vertices[i, 2]);
            }
            OpenGL.gl.End();
            OpenGL.gl.DepthMask(true);
            OpenGL.gl.Disable(GL_BLEND);
        }

        /// <summary>
        /// Draw the entity in the screen without setting color.
        /// </summary>
        public override void DrawWithoutColor()
        {
            OpenGL.gl.Disable(GL_LIGHTING);
            OpenGL.gl.Begin(GL_QUAD_STRIP);
            for (int i = 0; i < vertices.GetLength(0); i++)
            {
                OpenGL.gl.Vertex3f(vertices[i, 0], vertices[i, 1], vertices[i, 2]);
                OpenGL.gl.Vertex3f(vertices[i, 0] + modelLength, vertices[i, 1], vertices[i, 2]);
            }
            OpenGL.gl.End();
        }

        /// <summary>
        /// Draw only the Edges of the entity
        /// </summary>
        public override void DrawEdges()
        {
            OpenGL.gl.Color3ub(this.colorEdges.R, this.colorEdges.G, this.colorEdges.B);
            OpenGL.gl.Begin(GL_LINE_STRIP);
            for (int i = 0; i < vertices.GetLength(0); i++)
            {
                OpenGL.gl.Vertex3f(vertices[i, 0], vertices[i, 1], vertices[i, 2]);
            }
            OpenGL.gl.End();
        }

        /// <summary>
        /// Draw the model for Pick selection.
        /// </summary>
        /// <param name="indexMappedColor">ID color.</param>
        public override void DrawForSelection(Color indexMappedColor)
        {
            OpenGL.gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
            OpenGL.gl.Begin(GL_QUAD_STRIP);
            for (int i = 0; i < vertices.GetLength(0); i++)
            {
                OpenGL.gl.Vertex3f(vertices[i, 0], vertices[i, 1], vertices[i, 2]);
                OpenGL.gl.Vertex3f(vertices[i, 0] + modelLength, vertices[i, 1], vertices[i, 2]);
            }
            OpenGL.gl.End();
        }

        /// <summary>
        /// Duplicate the entity.
        /// </summary>
        /// <returns>An entCoupledBeam object</returns>
        public override EntityStandard Duplicate()
        {
            // The copy gets the vertices, length and vIndex, so Length and Closed
            // match the source.
            entCoupledBeam duplicated = new entCoupledBeam(numVertices, color, modelLength);
            duplicated.vertices = (float[,])vertices.Clone();
            duplicated.vertices2D = (float[,])vertices2D.Clone();
            duplicated.length = length;
            duplicated.vIndex = vIndex;
            return duplicated;
        }

        /// <summary>
        /// Method which will produced an Iges entity and add to a list of entities.
        /// </summary>
        public override void AddIgesEntities(System.Collections.ArrayList igesEntities, ref int index)
        {
            Iges.CopiousDataEntity3D igesEntity = new Iges.CopiousDataEntity3D(vertices);
            igesEntity.CreateChildren(ref index);
            igesEntity.AssignID(ref index);
            igesEntity.AddToTheList(igesEntities);
        }

        public override void WriteDXF(Dxf dxf, System.IO.TextWriter tw)
        {
        }
    }
}
