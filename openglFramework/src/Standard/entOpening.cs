/*
 * Builds an outline shape (a rectangle, a rounded slot or a circle) centred on the origin in the
 * XY plane. It then turns the shape within that plane and carries it onto the plane through s1, s2
 * and s3, offset by o. The in-plane turn is the requested angle, given in degrees, minus the
 * direction of the edge s1→s2 once that plane is rotated toward the z axis. Draw renders the
 * placed vertices as a closed line loop of width weight.
 */
using System;
using System.Windows.Forms;
using OpenGL;
using openglFramework.Iges;
using System.Drawing;
using openglFramework.Geometry;

namespace openglFramework.Standard
{
    [Serializable]
    public class entOpening: EntityProfessional
    {
        /// <summary>
        /// Set from shape: 4 for 'R', 42 for 'E', 40 for 'C', and left at 0 for 'D' or any other
        /// character.
        /// </summary>
        protected int points;       //Number of points the bounding polyline has.
        protected float weight;      //Weight of the edges.
        /// <summary>
        /// Unit normal of the placed outline, filled by UpdateNormal; the constructor's local
        /// normal shadows this field.
        /// </summary>
        protected float[] normal;         //Normal of the bounding polyline.

        public entOpening(float[] s1, float[] s2, float[] s3, float[] s4, float[] o, float width, 
                    float height, float angle, char shape, Color color, Color colorEdges, float weight)
            : base(color)
        {
            this.weight = weight;
            this.colorEdges = colorEdges;

            //We initialize the number of vertices of the shape.
            switch (shape)
            {
                case 'R':
                    this.points = 4; break;
                case 'E':
                    this.points = 42; break;
                case 'C':
                    this.points = 40; break;
                case 'D':
                    break;
            }

            //We create the vectors.
            this.vertices = new float[this.points, 3];
            // For 'R', 'E' and 'C' the next switch allocates these again at the same size; for any
            // other character both stay zero-length.
            this.vertices2D = new float[this.points, 2];

            //We create the square.
            int i;
            switch (shape)
            {
                case 'R':
                    this.points = 4;
                    this.vertices = new float[this.points, 3];
                    this.vertices2D = new float[this.points, 2];

                    // Corners run (-w/2, -h/2), (-w/2, h/2), (w/2, h/2), (w/2, -h/2), so width 4
                    // and height 2 give x in [-2, 2] and y in [-1, 1].
                    this.vertices[0, 0] = -width * 0.5f;
                    this.vertices[0, 1] = -height * 0.5f;
                    this.vertices[0, 2] = 0;

                    this.vertices[1, 0] = -width * 0.5f;
                    this.vertices[1, 1] = height * 0.5f;
                    this.vertices[1, 2] = 0;

                    this.vertices[2, 0] = width * 0.5f;
                    this.vertices[2, 1] = height * 0.5f;
                    this.vertices[2, 2] = 0;

                    this.vertices[3, 0] = width * 0.5f;
                    this.vertices[3, 1] = -height * 0.5f;
                    this.vertices[3, 2] = 0;

                    break;
                case 'E':
                    this.points = 42;
                    this.vertices = new float[this.points, 3];
                    this.vertices2D = new float[this.points, 2];

                    // With 42 points, df is π/20, so indices 0..20 cover 0..π for the top arc and
                    // indices 21..41 continue around for the bottom arc.
                    float df = (float)Math.PI / ((this.points - 2) * 0.5f);

                    for (i = 0; i < (this.points / 2); i++)
                    {
                        this.vertices[i, 0] = (float)Math.Cos(i * df) * width * 0.5f;
                        // Each arc has radius width/2, and its centre is shifted by (height -
                        // width)/2; width 10 and height 30 put the centres at y = ±10 and the
                        // extremes at y = ±15.
                        this.vertices[i, 1] = ((float)Math.Sin(i * df) * width + height - width) * 0.5f;
                        this.vertices[i, 2] = 0;
                    }
                    for (i = (this.points / 2); i < this.points; i++)
                    {
                        this.vertices[i, 0] = (float)Math.Cos(i * df) * width * 0.5f;
                        this.vertices[i, 1] = ((float)Math.Sin(i * df) * width - height + width) * 0.5f;
                        this.vertices[i, 2] = 0;
                    }
                    break;
                case 'C':
                    this.points = 40;
                    this.vertices = new float[this.points, 3];
                    this.vertices2D = new float[this.points, 2];
                    // Uses 40 points at π/20 steps; only width sets the radius, and height is not
                    // used.
                    df = (float)Math.PI / (this.points * 0.5f);
                    for (i = 0; i < this.points; i++)
                    {
                        this.vertices[i, 0] = (float)Math.Cos(i * df) * width * 0.5f;
                        this.vertices[i, 1] = (float)Math.Sin(i * df) * width * 0.5f;
                        this.vertices[i, 2] = 0;
                    }
                    break;
                case 'D':
                    break;
            }

            //We calculate theplane on which the shape will be projected.
            float[] normal = Vector.Normal(s1, s2, s3); //We set the direction of the normal.
            float[] vr1 = new float[] { s1[0], s1[1], s1[2]};
            float[] vr2 = new float[] { s2[0], s2[1], s2[2]};

            //Rotation transformations.
            EulerTransformation a1 = new EulerTransformation(normal,new float[3] { 0, 0, 1 });
            a1.Rotate(ref vr1[0], ref vr1[1], ref vr1[2]);
            a1.Rotate(ref vr2[0], ref vr2[1], ref vr2[2]);

            // Direction of the edge s1→s2 in radians after the a1 rotation, in the range (-π, π].
            float difAngle = (float)Math.Atan2(vr2[1] - vr1[1], vr2[0] - vr1[0]);
            angle = angle * (float)Math.PI / 180;

            // Degrees were converted to radians just above, so angle 90 with difAngle π/6 turns by
            // π/2 - π/6 = π/3 about z.
            EulerTransformation et = new EulerTransformation(new float[3] { 0, 0, 1 }, (angle - difAngle));
            EulerTransformation e2 = new EulerTransformation(new float[3] { 0, 0, 1 }, normal);
            for (i = 0; i < this.points; i++)
            {
                //We rotate the vertices.
                et.Rotate(ref this.vertices[i, 0], ref this.vertices[i, 1], ref this.vertices[i, 2]);
                // The z-axis turn runs first, while the shape still lies in the XY plane around
                // the origin; e2, built from the z axis and normal, then rotates the shape and
                // adds o.
                e2.RotateAndTranslate(ref this.vertices[i, 0], ref this.vertices[i, 1], ref this.vertices[i, 2], o);
            }

            //We calculate the normal of the whole shape.
            this.UpdateNormal();

            this.color = color;
        }

        /// <summary>
        /// Update the normal of the shape.
        /// </summary>
        private void UpdateNormal()
        {
            // Uses the first three placed vertices, so the outline needs at least three points.
            this.normal = Vector.Normal(new float[] { this.vertices[0, 0], this.vertices[0, 1], this.vertices[0, 2] },
                                    new float[] { this.vertices[1, 0], this.vertices[1, 1], this.vertices[1, 2] },
                                    new float[] { this.vertices[2, 0], this.vertices[2, 1], this.vertices[2, 2] });
            Vector.Normalize(ref this.normal);
        }

        public override void Draw()
        {
            // A selected outline uses the shared selection colour with alpha 127 of 255; otherwise
            // the edge colour is used.
            if (selected)
                gl.Color4ub(EntityStandard.selectedColor.R, EntityStandard.selectedColor.G, EntityStandard.selectedColor.B, 127);
            else
                gl.Color3ub(colorEdges.R, colorEdges.G, colorEdges.B);

            //Drawing.
            gl.LineWidth(weight);
            // GL_LINE_LOOP joins the last vertex back to the first, so the outline closes without
            // a repeated vertex.
            gl.Begin(gl.GL_LINE_LOOP);
            for (int i = 0; i < this.points; i++)
                gl.Vertex3f(this.vertices[i, 0], this.vertices[i, 1], this.vertices[i, 2]);
            gl.End();
        }

        public override void DrawWithoutColor()
        {
            gl.LineWidth(weight);
            gl.Begin(gl.GL_LINE_LOOP);
            for (int i = 0; i < this.points; i++)
                gl.Vertex3f(this.vertices[i, 0], this.vertices[i, 1], this.vertices[i, 2]);
            gl.End();
        }

        /// <summary>
        /// Draws nothing; the outline in colorEdges already comes from Draw.
        /// </summary>
        public override void DrawEdges()
        {
        }
    }
}
