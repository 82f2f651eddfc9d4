using System;

namespace openglFramework.Standard
{
    /// <summary>
    /// One material of a Wavefront .mtl file: colours (Kd, Ks, Ka), shininess (Ns/1000) and an
    /// optional texture.
    /// </summary>
    [Serializable]
    public class MeshSmoothMaterial
    {
        public string name;
        public float shininess;
        public float[] diffuse = new float[3];
        public float[] specular = new float[3];
        public float[] ambient = new float[3];
        public Texture texture;

        public MeshSmoothMaterial(string name)
        {
            this.name = name;
        }
    }
}
