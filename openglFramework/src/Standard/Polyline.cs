using System;
using System.Collections;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Imaging;
using OpenGL;
using openglFramework.Iges;
using System.IO;

namespace openglFramework.Standard
{
    /// <summary>
    /// This class represent a polyline. A polyline is a sequence of vertices grouped in segments between two
    /// consecutive vertices.
    /// </summary>
    [Serializable]
    public class Polyline:EntityProfessional
    {
        /// <summary>
        /// numVertices fixes the array size at construction; AddVertex past this count throws
        /// IndexOutOfRangeException.
        /// </summary>
        private int numVertices;      //Number of vertices.
        /// <summary>
        /// Accumulated only by AddVertex (and copied by Duplicate), so it stays 0 for
        /// vertices set directly.
        /// </summary>
        private float length;          //Length of the polyline.
        /// <summary>
        /// Not serialized, so after deserialization it is 0 and Closed reports false until vertices
        /// are added again.
        /// </summary>
        [NonSerialized]
        private int vIndex;           //Value that indicates the position of the next vertex.

        public Polyline()
        {
        }

        /// <summary>
        /// The class builder.
        /// </summary>
        /// <param name="numVertices">The exact number of vertices in the polyline.</param>
        /// <param name="color">Color of the polyline.</param>
        public Polyline(int numVertices,Color color)
            :base(color)
        {
            this.numVertices=numVertices;
            this.vertices=new float[numVertices,3];
            this.vertices2D=new float[numVertices,2];
            this.vIndex=0;
            this.length=0;
        }

        /// <summary>
        /// Add a vertex to the polyline. The vertex must be added in order.
        /// </summary>
        /// <param name="v">Vertex to be added.</param>
        public void AddVertex(float[] v)
        {
            // Vertices are written in call order; v must hold at least three values, only the
            // first three are read.
            vertices[vIndex,0]=v[0];
            vertices[vIndex,1]=v[1];
            vertices[vIndex,2]=v[2];
            // The first vertex has no predecessor, so it adds no length. Example: (0,0,0) then
            // (3,4,0) gives length 5.
            if(vIndex>0)
            {
                float[] a = new float[] {vertices[vIndex-1,0],vertices[vIndex-1,1],vertices[vIndex-1,2]};
                length += (float) Math.Sqrt( (v[0]-a[0])*(v[0]-a[0]) + (v[1]-a[1])*(v[1]-a[1]) +
                                              (v[2]-a[2])*(v[2]-a[2]));
            }
            vIndex++;
        }

        /// <summary>
        /// Number of vertices.
        /// </summary>
        public int nVertices
        {
            get { return numVertices; }
        }

        /// <summary>
        /// Length of the polyline.
        /// </summary>
        public float Length
        {
            get { return length; }
        }

        /// <summary>
        /// The curve is closed.
        /// </summary>
        public bool Closed
        {
            get
            {
                bool closed=false;
                // With no vertices added the curve counts as open; the test compares the last
                // added vertex, not the last array slot, with the first, using exact float
                // equality.
                if(vIndex>0)
                    closed=(vertices[vIndex-1,0]==vertices[0,0] && 
                        vertices[vIndex-1,1]==vertices[0,1] && 
                        vertices[vIndex-1,2]==vertices[0,2]);
                return closed;
            }
        }

        public override void Draw()
        {
            SetOpenGLColor();
            gl.Disable(gl.GL_LIGHTING);
            gl.Begin(gl.GL_LINE_STRIP);
            // Draws every slot of the array, so slots not yet filled by AddVertex are drawn at the
            // origin.
            for(int i=0;i<vertices.GetLength(0);i++)
                gl.Vertex3f(vertices[i,0],vertices[i,1],vertices[i,2]);            
            gl.End();
        }

        /// <summary>
        /// No Begin here: the caller must open the primitive before calling, while End is still
        /// issued here.
        /// </summary>
        public override void DrawList()
        {
            SetOpenGLColor();
            for(int i=0;i<vertices.GetLength(0);i++)
                gl.Vertex3f(vertices[i,0],vertices[i,1],vertices[i,2]);            
            gl.End();
        }

        public override void DrawWithoutColor()
        {
            gl.Disable(gl.GL_LIGHTING);
            gl.Begin(gl.GL_LINE_STRIP);
            for (int i = 0; i < vertices.GetLength(0); i++)
                gl.Vertex3f(vertices[i, 0], vertices[i, 1], vertices[i, 2]);
            gl.End();
        }

        public override void DrawEdges()
        {
            gl.Color3ub(colorEdges.R,colorEdges.G,colorEdges.B);
            gl.Begin(gl.GL_LINE_STRIP);
            for (int i = 0; i < vertices.GetLength(0); i++)
                gl.Vertex3f(vertices[i, 0], vertices[i, 1], vertices[i, 2]);            
            gl.End();
        }

        /// <summary>
        /// Like DrawList, relies on the caller having called Begin and closes the primitive itself.
        /// </summary>
        public override void DrawEdgesList()
        {
            gl.Color3ub(colorEdges.R, colorEdges.G, colorEdges.B);
            for (int i = 0; i < vertices.GetLength(0); i++)
                gl.Vertex3f(vertices[i, 0], vertices[i, 1], vertices[i, 2]);            
            gl.End();
        }

        public override void DrawWireframe()
        {
            SetOpenGLColor();
            gl.Begin(gl.GL_LINE_STRIP);
            for (int i = 0; i < vertices.GetLength(0); i++)
                gl.Vertex3f(vertices[i, 0], vertices[i, 1], vertices[i, 2]);
            gl.End();
        }

        /// <summary>
        /// The colour encodes the entity for picking, so no lighting or other colour call may
        /// change it before drawing.
        /// </summary>
        public override void DrawForSelection(Color indexMappedColor)
        {
            gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
            gl.Begin(gl.GL_LINE_STRIP);
            for (int i = 0; i < vertices.GetLength(0); i++)
                gl.Vertex3f(vertices[i, 0], vertices[i, 1], vertices[i, 2]);
            gl.End();
        }

        /// <summary>
        /// Make a duplicated copy of the current entity.
        /// </summary>
        /// <returns>An exact copy of the current entity.</returns>
        public override EntityStandard Duplicate()
        {
            // The constructor resets vIndex and length, so both are copied from the source to
            // keep Length and Closed equal.
            Polyline p=new Polyline(numVertices,color);
            p.vertices=(float[,])vertices.Clone();
            p.vertices2D=(float[,])vertices2D.Clone();
            p.vIndex=vIndex;
            p.length=length;
            return(p);
        }

        public override void AddIgesEntities(ArrayList igesEntities,ref int index)
        {
            // Child entities and the ID both advance the shared index, so this order keeps IDs
            // unique across the export list.
            CopiousDataEntity3D c=new CopiousDataEntity3D(vertices);
            c.CreateChildren(ref index);
            c.AssignID(ref index);
            c.AddToTheList(igesEntities);
        }

        public override void WriteDXF(Dxf dxf,TextWriter tw)
        {
            dxf.WritePOLYLINE(vertices,color,tw);
        }
    }
}
