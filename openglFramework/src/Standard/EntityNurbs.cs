using System;
using Nurbs.Exceptions;
using openglFramework.Geometry;
using System.Drawing;
using openglFramework.Iges;

namespace openglFramework.Standard
{
    /// <summary>
    /// Abstract Class that represents an Entity with NURBS Format.
    /// </summary>
    [Serializable()]
    public abstract class EntityNurbs : EntityProfessional
    {
        /// <summary>
        /// Tell how much time it took to tesellate the curves and surfaces.
        /// </summary>
        protected int tessTime;

        /// <summary>
        /// Constructor that initialize de NURBS structures
        /// </summary>
        public EntityNurbs() { }

        /// <summary>
        /// Constructor that initialize the structures and parameters of the NURBS entity.
        /// </summary>
        /// <param name="color">Color to draw the NURBS entity.</param>
        public EntityNurbs(Color color)
            : base(color) { }

        /// <summary>
        /// String that with the number of milliseconds that the entity needed to tessallate surfaces and curves
        /// </summary>
        public string TessellationTime
        {
            // tessTime is never set by the code shown here, so this stays "0 ms" unless a subclass
            // assigns it.
            get { return tessTime.ToString() + " ms"; }
        }
    }
}
