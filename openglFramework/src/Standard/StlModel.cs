#region Using Directives
using System;
using System.Drawing;
using System.Collections;
using System.IO;
using System.ComponentModel;
using openglFramework.Geometry;
using openglFramework.Iges;
using openglFramework.GlControl;
using Transformation = openglFramework.Geometry.Transformation;
#endregion

namespace openglFramework.Standard
{
    /// <summary>
    /// 3D mesh
    /// </summary>
    [Serializable()]
    public class StlModel : EntityProfessional
    {
        private const int GL_TRIANGLES = 4;
        private const int GL_LIGHTING = 2896;
        private const int GL_COMPILE = 4864;

        protected float totalArea;
        protected float totalVolume;
        [NonSerialized()]
        private int tIndex;
        private int numTriangles;
        private Triangle[] triangles;
        [NonSerialized()]
        protected uint drawList = 0;
        [NonSerialized()]
        protected uint drawForShadowList = 0;
        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="numTriangles">Number of triangles</param>
        /// <param name="color">Mesh color</param>
        public StlModel(int numTriangles, Color color) : base(color)
        {
            this.numTriangles = numTriangles;
            // Add() will overrun the array once more than numTriangles triangles are added. Slots
            // that are never filled stay null, and every loop over triangles would then fail on
            // them.
            tIndex = 0;//each Add() call will advance into the array, doesn't need to be increased here
            triangles = new Triangle[nTriangles];
        }
        /// <summary>
        /// Gets number of triangles
        /// </summary>
        public int nTriangles
        {
            get
            {
                return this.numTriangles;
            }
        }
        /// <summary>
        /// Gets total surface area
        /// </summary>
        [CategoryAttribute("Mass")]
        public float Area
        {
            get
            {
                return totalArea;
            }
        }
        /// <summary>
        /// Gets total volume underneath
        /// </summary>
        [CategoryAttribute("Mass")]
        public float Volume
        {
            get
            {
                return totalVolume;
            }
        }
        /// <summary>
        /// Adds a triangle into triangle list.
        /// </summary>
        /// <param name="tf">Triangle to add</param>
        /// <returns>Index of the triangle</returns>
        public int Add(Triangle tf)
        {
            triangles[tIndex] = tf;
            return this.tIndex++;
        }
        /// <summary>
        /// Draws mesh.
        /// </summary>
        public override void Draw()//ok
        {
            SetOpenGLColor();
            OpenGL.gl.Enable(GL_LIGHTING);
            OpenGL.gl.CallList(drawList);
        }
        /// <summary>
        /// For stencil.
        /// </summary>
        public override void DrawEdges()//ok
        {
            SetOpenGLColor();
            OpenGL.gl.CallList(drawForShadowList); 
        }
        /// <summary>
        /// Draws wireframe.
        /// </summary>
        public override void DrawWireframe()//ok
        {
            SetOpenGLColor();
            OpenGL.gl.CallList(drawForShadowList);
        }
        /// <summary>
        /// Draws for shadowing.
        /// </summary>
        public override void DrawForShadow()
        {
            OpenGL.gl.CallList(drawList);
        }
        /// <summary>
        /// Draws vertex normals to mesh.
        /// </summary>
        public override void DrawNormals()//ok
        {
            foreach (Triangle tf in triangles)
                tf.DrawNormals();
        }
        /// <summary>
        /// Flips winding directions.
        /// </summary>
        public override void FlipNormal()//ok
        {
            foreach (Triangle tf in triangles)
                tf.FlipNormal();
            // The compiled lists hold a copy of the vertex data, so they must be rebuilt after the
            // geometry changes.
            BuildDisplayLists();
        }
        /// <summary>
        /// Draws the nodes of all triangles.
        /// </summary>
        public override void DrawNodes()
        {
            foreach (Triangle tf in triangles)
                tf.DrawNodes();
        }
        /// <summary>
        /// Gets bounding rectangle.
        /// </summary>
        /// <param name="left">Mesh leftmost point</param>
        /// <param name="bottom">Mesh bottommost point</param>
        /// <param name="right">Mesh rightmost point</param>
        /// <param name="top">Mesh topmost point</param>
        public override void BoundingRect(ref float left,ref float bottom,ref float right,ref float top)//ok
        {          
            foreach (Triangle tf in triangles)
                tf.BoundingRect(ref left, ref bottom, ref right, ref top);
        }
        /// <summary>
        /// Gets bounding box
        /// </summary>
        /// <param name="xMin">Mesh leftmost point</param>
        /// <param name="yMin">Mesh bottommost point</param>
        /// <param name="zMin">Mesh back bottommost point</param>
        /// <param name="xMax">Mesh rightmost point</param>
        /// <param name="yMax">Mesh topmost point</param>
        /// <param name="zMax">Mesh front topmost point</param>
        public override void BoundingBox(ref float xMin, ref float yMin, ref float zMin, ref float xMax, ref float yMax, ref float zMax)
        {
            foreach (Triangle tf in triangles)
                tf.BoundingBox(ref xMin, ref yMin, ref zMin, ref xMax, ref yMax, ref zMax);
        }
        /// <summary>
        /// Builds display lists for Draw() and  DrawForShadow() methods, LoD is high. 
        /// </summary>
        public void BuildDisplayLists()
        {
            if (drawList == 0)
                drawList = OpenGL.gl.GenLists(1);
            OpenGL.gl.NewList(drawList, GL_COMPILE);
            OpenGL.gl.Begin(GL_TRIANGLES);
            // Area and volume are only recomputed when the lists are built, so Area and Volume
            // stay zero until the first build and are stale after ApplyTransform until the lists
            // are rebuilt.
            totalArea = 0;
            totalVolume = 0;
            foreach (Triangle tf in triangles)
            {
                // Each triangle emits its own normal once per face, so shading is flat.
                tf.QuickDraw();
                totalArea += tf.Area;
                totalVolume += tf.Volume; 
            }            
            OpenGL.gl.End();
            OpenGL.gl.EndList();

            
            // This second list leaves out normals and color for the shadow and outline passes, so
            // the color current when it is called is used.
            if (drawForShadowList == 0)
                drawForShadowList = OpenGL.gl.GenLists(1);
            OpenGL.gl.NewList(drawForShadowList, GL_COMPILE);
            OpenGL.gl.Begin(GL_TRIANGLES);
            foreach(Triangle tf in triangles)
                tf.QuickDrawForShadow();           
            OpenGL.gl.End();
            OpenGL.gl.EndList();
        }
        /// <summary>
        /// Special drawing method of mesh to be called when selecting any face.
        /// </summary>
        /// <param name="indexMappedColor">Mesh color</param>
        public override void DrawForSelection(Color indexMappedColor)//ok
        {
            OpenGL.gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
            OpenGL.gl.Begin(GL_TRIANGLES);
            // DrawForShadow issues its own Begin and End, which nest inside the outer Begin here.
            foreach (Triangle tr in triangles)
                tr.DrawForShadow();
            OpenGL.gl.End();         
        }
        /// <summary>
        /// Gets a deep copy of the current mesh.
        /// </summary>
        /// <returns>Duplicate</returns>
        public override EntityStandard Duplicate()
        {
            StlModel sm = new StlModel(this.numTriangles, this.color);
            // This replaces the array the constructor made, and tIndex in the copy stays at 0, so
            // a later Add on the copy overwrites the first triangle. The copy has no display lists
            // until they are built.
            sm.triangles = new Triangle[this.numTriangles];
            for (int i = 0; i < numTriangles; i++)
                sm.triangles[i] = (Triangle)this.triangles[i].Duplicate();
            return sm;
        }
        /// <summary>
        /// Transforms mesh.
        /// </summary>
        /// <param name="t">Transformation</param>
        public override void ApplyTransform(Transformation t)
        {           
            foreach (Triangle tf in triangles)
            {   
                t.Apply(ref tf.Vertices[0, 0], ref tf.Vertices[0, 1], ref tf.Vertices[0, 2]);
                t.Apply(ref tf.Vertices[1, 0], ref tf.Vertices[1, 1], ref tf.Vertices[1, 2]);
                t.Apply(ref tf.Vertices[2, 0], ref tf.Vertices[2, 1], ref tf.Vertices[2, 2]);
                // The vertices are changed in place through the array the triangle exposes. The
                // normal is recomputed, but the display lists and totals are not, so
                // UpdateDisplayLists must follow.
                tf.UpdateNormal();  
            }
        }
        /// <summary>
        /// Calls BuildDisplayLists().
        /// </summary>
        public override void UpdateDisplayLists()
        {
            BuildDisplayLists();    
        }
        /// <summary>
        /// Adds and builds all IGES entities to IGES model.
        /// </summary>
        /// <param name="igesEntities">Reference to an ArrayList that holds IGES entities.</param>
        /// <param name="index">Current entity index.</param>
        public override void AddIgesEntities(ArrayList igesEntities, ref int index)
        {            
            foreach (Triangle t in triangles)
                t.AddIgesEntities(igesEntities, ref index);
        }
        /// <summary>
        /// Gets the number of contained triangles.
        /// </summary>
        /// <returns>Number of triangles</returns>
        public override int NumberOfTriangles()
        {
            return numTriangles;
        }
        /// <summary>
        /// Writes all contained triangles and vertices to a BinaryWriter.
        /// </summary>
        /// <param name="bw">BinaryWriter</param>
        public override void WriteBinarySTL(BinaryWriter bw)
        {
            foreach (Triangle t in triangles)
                t.WriteBinarySTL(bw);
        }
        /// <summary>
        /// Writes all vertices as 3DFACE.
        /// </summary>
        /// <param name="dxf">Dxf class in charge of writing Dxf entities.</param>
        /// <param name="tw">TextWriter</param>
        public override void WriteDXF(Dxf dxf, TextWriter tw)
        {
            foreach (Triangle t in triangles)
                t.WriteDXF(dxf, tw);
        }
    }
}
