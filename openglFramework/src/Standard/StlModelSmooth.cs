/*
 * Builds a smooth-shaded mesh from STL triangles by merging corners whose coordinates are
 * identical. The calls go in this order: the constructor sizes a scratch vertex array for three
 * corners per triangle, AllocateMemory sizes the face normal and index arrays, AddTriangle runs
 * once per triangle, and AllocateMemoryPost copies the unique vertices into the final arrays.
 */
using System;

namespace openglFramework.Standard
{
    [Serializable]
    public class StlModelSmooth : MeshSmooth
    {
        /// <summary>
        /// This vertex repository is only used for creating the model
        /// </summary>
        [NonSerialized]
        private float[,] v;

        public StlModelSmooth(int numTriangles, float smoothingAngle, System.Drawing.Color color)
            : base(normalAveragingType.AveragedByAngle, false, color)
        {
            this.numTriangles = numTriangles;
            // Sized for the worst case, where no corner is shared and every triangle adds three
            // new vertices.
            this.v = new float[numTriangles * 3, 3];
            this.smoothingAngle = smoothingAngle;
        }

        public override void AllocateMemory()
        {
            this.faceNormals = new float[numTriangles, 3];
            this.vIndices = new int[numTriangles, 3];
        }

        public void AllocateMemoryPost()
        {
            // vIndex is the count of unique vertices; two triangles sharing an edge leave 4 of
            // their 6 corners. Array.Copy treats both two-dimensional arrays as rows laid end to
            // end, so copying numVertices * 3 floats moves the first numVertices rows.
            this.numVertices = this.vIndex;
            this.vertices = new float[numVertices, 3];
            this.vertices2D = new float[numVertices, 2];
            Array.Copy(this.v, 0, this.vertices, 0, this.numVertices * 3);
        }

        ///<summary>Adds a triangle face found in an *.stl file
        ///<param name="tv">The three vertices which correspond to each row of the matrix</param>
        ///<param name="n">The normal of this triangle face</param>
        ///</summary>
        public void AddTriangle(float[,] tv, float[] n)
        {
            this.faceNormals[this.tIndex, 0] = n[0];
            this.faceNormals[this.tIndex, 1] = n[1];
            this.faceNormals[this.tIndex, 2] = n[2];

            for (int i = 0; i < 3; i++)
            {
                bool thisVisited = false;

                // Searches stored vertices from the newest back. Equality is exact, so corners
                // that differ only by rounding stay separate, and each lookup may scan every
                // stored vertex.
                for (int j = vIndex - 1; j > -1; j--)
                {
                    if (tv[i, 0] == v[j, 0] && tv[i, 1] == v[j, 1] && tv[i, 2] == v[j, 2])
                    {
                        vIndices[tIndex, i] = j;
                        thisVisited = true;
                            break;
                    }
                }

                if (!thisVisited)
                {
                    v[vIndex, 0] = tv[i, 0]; v[vIndex, 1] = tv[i, 1]; v[vIndex, 2] = tv[i, 2];
                    vIndices[tIndex, i] = vIndex;
                    vIndex++;
                }
            }
            // tIndex counts the triangles added so far and indexes both faceNormals and vIndices.
            tIndex++;
        }
    }
}
