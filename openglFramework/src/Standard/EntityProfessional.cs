using System;
using System.Collections;
using System.Drawing;
using System.IO;

namespace openglFramework.Standard
{
    /// <summary>
    /// Adds shadows and the IGES, DXF and STL writers to EntityStandard. Each subclass overrides
    /// DrawWithoutColor or DrawForShadow (or both): by default each draws through the other.
    /// </summary>
    [Serializable]
    public abstract class EntityProfessional : EntityStandard
    {
        public EntityProfessional() { }
        public EntityProfessional(Color color) : base(color) { }

        public override void DrawWithoutColor()
        {
            DrawForShadow();
        }
        public virtual void DrawForShadow()
        {
            DrawWithoutColor();
        }

        public virtual void AddIgesEntities(ArrayList igesEntities, ref int index) { }
        public virtual void WriteDXF(Dxf dxf, TextWriter tw) { }
        /// <summary>
        /// The number of records WriteBinarySTL writes.
        /// </summary>
        public virtual int NumberOfTriangles()
        {
            return 0;
        }
        public virtual void WriteBinarySTL(BinaryWriter bw) { }

        /// <summary>
        /// X and Y rotations in degrees for Transformation(ix, iy, rz, ...) that turn local +Z
        /// onto the direction p1->p4.
        /// </summary>
        protected void PanelAngles(float[] p1, float[] p2, float[] p3, float[] p4, ref double ix, ref double iy)
        {
            float[] d = new float[] { p4[0] - p1[0], p4[1] - p1[1], p4[2] - p1[2] };
            Geometry.Vector.Normalize(ref d);
            iy = Math.Asin(d[0]) * 180 / Math.PI;
            ix = Math.Atan2(-d[1], d[2]) * 180 / Math.PI;
        }
    }
}
