using System;

namespace openglFramework.Geometry
{
    /// <summary>
    /// Class that represents an transformation based in an axis and angle.
    /// It is usefull for management of geometry in the 3D space.
    /// </summary>
    public class EulerTransformation
    {
        /// <summary>
        /// Matriz of the Euler Transformation.
        /// </summary>
        private float l11, l12, l13, l21, l22, l23, l31, l32, l33, t1, t2, t3;
        public bool flip;

        /// <summary>
        /// Constructor that calculates an Euler Transformation from two vectors.
        /// </summary>
        /// <param name="currentD">Current vector.</param>
        /// <param name="futureD">Future vector.</param>
        public EulerTransformation(float[] currentD, float[] futureD)
        {
            t1 = t2 = t3 = 0F;
            // Finds the rotation that carries currentD onto futureD as an axis–angle pair turned
            // into a rotation matrix. Neither vector may be zero, or the division gives NaN.
            float modCurr = (float)System.Math.Sqrt(currentD[0] * currentD[0] + currentD[1] * currentD[1] + currentD[2] * currentD[2]);
            float modFuture = (float)System.Math.Sqrt(futureD[0] * futureD[0] + futureD[1] * futureD[1] + futureD[2] * futureD[2]);
            // Float rounding can push the cosine slightly above 1 or below -1, and then Acos
            // returns NaN.
            float angle = (float)System.Math.Acos((currentD[0] * futureD[0] + currentD[1] * futureD[1] + currentD[2] * futureD[2]) / (modCurr * modFuture));
            // Produto Vetorial
            float e1 = currentD[1] * futureD[2] - currentD[2] * futureD[1];
            float e2 = currentD[2] * futureD[0] - currentD[0] * futureD[2];
            float e3 = currentD[0] * futureD[1] - currentD[1] * futureD[0];
            float D = (float)System.Math.Sqrt(e1 * e1 + e2 * e2 + e3 * e3);
            e1 /= D; e2 /= D; e3 /= D;
            // Verificar se angle é zero ou PI( proximo, com margem de erro de 0,001);
            if (System.Math.Abs(angle - System.Math.PI) < 0.001f || System.Math.Abs(angle) < 0.001f)
            {
                e1 = 1F;
                e2 = 0F;
                e3 = 0F;
                if (System.Math.Abs(angle - System.Math.PI) < 0.001f)
                {
                    // Half turn: use an axis perpendicular to currentD (cross with Y if currentD lies near X, else with X).
                    if (System.Math.Abs(currentD[0]) > 0.9f * modCurr) { e1 = -currentD[2]; e2 = 0F; e3 = currentD[0]; }
                    else { e1 = 0F; e2 = currentD[2]; e3 = -currentD[1]; }
                    D = (float)System.Math.Sqrt(e1 * e1 + e2 * e2 + e3 * e3);
                    e1 /= D; e2 /= D; e3 /= D;
                }
            }
            float q0 = (float)System.Math.Cos(angle / 2.0f);
            float q1 = (float)System.Math.Sin(angle / 2.0f);
            float q11 = e1 * q1;
            float q12 = e2 * q1;
            float q13 = e3 * q1;
            // Standard quaternion-to-matrix terms: 2(q0² + qi²) − 1 on the diagonal, using that
            // q0² + |q|² = 1.
            l11 = (q11 * q11 + q0 * q0 - 0.5F) * 2;
            l12 = (q11 * q12 - q0 * q13) * 2;
            l13 = (q13 * q11 + q0 * q12) * 2;
            l21 = (q11 * q12 + q0 * q13) * 2;
            l22 = (q12 * q12 + q0 * q0 - 0.5F) * 2;
            l23 = (q12 * q13 - q0 * q11) * 2;
            l31 = (q13 * q11 - q0 * q12) * 2;
            l32 = (q12 * q13 + q0 * q11) * 2;
            l33 = (q13 * q13 + q0 * q0 - 0.5F) * 2;
        }

        /// <summary>
        /// Constructor that calculates an Euler Transformation from one vector and an angle.
        /// </summary>
        /// <param name="axis">Vector cointaining the axis.</param>
        /// <param name="angle">Angle of the transformation.</param>
        public EulerTransformation(float[] axis, float angle)
        {
            t1 = t2 = t3 = 0F;
            if (System.Math.Abs(angle) < 0.001f)
            {
                l11 = 1F;
                l12 = 0F;
                l13 = 0F;
                l21 = 0F;
                l22 = 1F;
                l23 = 0F;
                l31 = 0F;
                l32 = 0F;
                l33 = 1F;
            }
            else if (System.Math.Abs(angle - System.Math.PI) < 0.001f)
            {
                float m2 = axis[0] * axis[0] + axis[1] * axis[1] + axis[2] * axis[2];
                l11 = 2F * axis[0] * axis[0] / m2 - 1F;
                l12 = 2F * axis[0] * axis[1] / m2;
                l13 = 2F * axis[0] * axis[2] / m2;
                l21 = 2F * axis[1] * axis[0] / m2;
                l22 = 2F * axis[1] * axis[1] / m2 - 1F;
                l23 = 2F * axis[1] * axis[2] / m2;
                l31 = 2F * axis[2] * axis[0] / m2;
                l32 = 2F * axis[2] * axis[1] / m2;
                l33 = 2F * axis[2] * axis[2] / m2 - 1F;
            }
            else
            {
                float modulus = (float)System.Math.Sqrt(axis[0] * axis[0] + axis[1] * axis[1] + axis[2] * axis[2]);
                axis[0] /= modulus;
                axis[1] /= modulus;
                axis[2] /= modulus;
                float q0 = (float)System.Math.Cos(angle * 0.5);
                float q1 = (float)System.Math.Sin(angle * 0.5);
                float q11 = axis[0] * q1;
                float q12 = axis[1] * q1;
                float q13 = axis[2] * q1;
                l11 = (q11 * q11 + q0 * q0 - 0.5F) * 2;
                l12 = (q11 * q12 - q0 * q13) * 2;
                l13 = (q13 * q11 + q0 * q12) * 2;
                l21 = (q11 * q12 + q0 * q13) * 2;
                l22 = (q12 * q12 + q0 * q0 - 0.5F) * 2;
                l23 = (q12 * q13 - q0 * q11) * 2;
                l31 = (q13 * q11 - q0 * q12) * 2;
                l32 = (q12 * q13 + q0 * q11) * 2;
                l33 = (q13 * q13 + q0 * q0 - 0.5F) * 2;
            }
        }

        /// <summary>
        /// Rotate the entity.
        /// </summary>
        /// <param name="x">The points which must be rotated.</param>
        public void Rotate(ref float x, ref float y, ref float z)
        {
            x -= t1;
            y -= t2;
            z -= t3;
            float tx = l11 * x + l12 * y + l13 * z;
            float ty = l21 * x + l22 * y + l23 * z;
            float tz = l31 * x + l32 * y + l33 * z;
            x = tx;
            y = ty;
            z = tz;
            x += t1;
            y += t2;
            z += t3;
        }

        /// <summary>
        /// Same as Rotate, then adds the offset t, which needs at least three elements.
        /// </summary>
        public void RotateAndTranslate(ref float x, ref float y, ref float z, float[] t)
        {
            x -= t1;
            y -= t2;
            z -= t3;
            float tx = l11 * x + l12 * y + l13 * z;
            float ty = l21 * x + l22 * y + l23 * z;
            float tz = l31 * x + l32 * y + l33 * z;
            x = tx;
            y = ty;
            z = tz;
            x += t1 + t[0];
            y += t2 + t[1];
            z += t3 + t[2];
        }
    }
}
