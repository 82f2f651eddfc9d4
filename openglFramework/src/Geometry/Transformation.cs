using System;

namespace openglFramework.Geometry
{
    /// <summary>
    /// Classe que representa uma transformação de um ponto no espaço 3D
    /// em outro ponto também no espaço 3D. Aglutina uma matriz de rotação e um vetor de translação.
    /// </summary>
    [Serializable()]
    public class Transformation
    {
        private double[,]R;
        private double[] T;

        public Transformation() { }

        /// <summary>
        /// Construtor que recebe 3 pontos que constitui um referencial e descobre a transformação a partir desse referencial.
        /// Este construtor é usado para instanciar transformação usando referências locais das estações.
        /// </summary>
        /// <param name="q1">Ponto 1 do referencial local que será levado para a origem.</param>
        /// <param name="q2">Ponto 2 do referencial local que será levado para sobre o eixo dos x.</param>
        /// <param name="q3">Ponto 3 do referencial local que será levado para sobre o plano X, Y.</param>
        public Transformation(double[] q1, double[] q2, double[] q3)
        {
            // Builds an orthonormal frame: row 0 runs along q1→q2, row 2 is the normal of the
            // plane through the three points, and row 1 is normal × row 0, which lies in that
            // plane. Collinear points give a zero normal and NaN rows after Normalize.
            double[] q_21 = Vector.Subtract(q2, q1);
            double[] q_31 = Vector.Subtract(q3, q1);
            double[] yAxis;
            double[] zAxis = Vector.Cross(q_21, q_31);
            yAxis = Vector.Cross(zAxis, q_21);
            Vector.Normalize(ref q_21);
            Vector.Normalize(ref yAxis);
            Vector.Normalize(ref zAxis);
            R = new double[3, 3];
            R[0, 0] = q_21[0];
            R[0, 1] = q_21[1];
            R[0, 2] = q_21[2];
            R[1, 0] = yAxis[0];
            R[1, 1] = yAxis[1];
            R[1, 2] = yAxis[2];
            R[2, 0] = zAxis[0];
            R[2, 1] = zAxis[1];
            R[2, 2] = zAxis[2];
            // T is -R·q1, so Apply maps q1 to 0, and R's rows are expressed in the frame's
            // axes.
            T = new double[]{
                -(R[0, 0] * q1[0] + R[0, 1] * q1[1] + R[0, 2] * q1[2]),
                -(R[1, 0] * q1[0] + R[1, 1] * q1[1] + R[1, 2] * q1[2]),
                -(R[2, 0] * q1[0] + R[2, 1] * q1[1] + R[2, 2] * q1[2])};
        }

        /// <summary>
        /// Construcutor que calcula uma transformação à partir de três ângulos e de uma translação.
        /// </summary>
        /// <param name="rotAngleInX">Rotação do eixo X</param>
        /// <param name="rotAngleInY">Rotação do eixo Y</param>
        /// <param name="rotAngleInZ">Rotação do eixo Z</param>
        /// <param name="dx">Translação no eixo X</param>
        /// <param name="dy">Translação no eixo y</param>
        /// <param name="dz">Translação no eixo z</param>
        public Transformation(double rotAngleInX, double rotAngleInY, double rotAngleInZ, double dx, double dy, double dz)
        {
            // Angles are in degrees. The matrix equals Rx·Ry·Rz. For example, 90° about Z alone
            // gives R[0,1] = -1 and R[1,0] = 1.
            double cosAng1 = System.Math.Cos(rotAngleInX * System.Math.PI / 180);
            double sinAng1 = System.Math.Sin(rotAngleInX * System.Math.PI / 180);
            double cosAng2 = System.Math.Cos(rotAngleInY * System.Math.PI / 180);
            double sinAng2 = System.Math.Sin(rotAngleInY * System.Math.PI / 180);
            double cosAng3 = System.Math.Cos(rotAngleInZ * System.Math.PI / 180);
            double sinAng3 = System.Math.Sin(rotAngleInZ * System.Math.PI / 180);
            double sinAng1xsinAng2 = sinAng1 * sinAng2;
            double cosAng1xsinAng2 = cosAng1 * sinAng2;

            R = new double[3, 3];
            R[0, 0] = cosAng2 * cosAng3;
            R[0, 1] = -cosAng2 * sinAng3;
            R[0, 2] = sinAng2;
            R[1, 0] = sinAng1xsinAng2 * cosAng3 + cosAng1 * sinAng3;
            R[1, 1] = -sinAng1xsinAng2 * sinAng3 + cosAng1 * cosAng3;
            R[1, 2] = -sinAng1 * cosAng2;
            R[2, 0] = -cosAng1xsinAng2 * cosAng3 + sinAng1 * sinAng3;
            R[2, 1] = cosAng1xsinAng2 * sinAng3 + sinAng1 * cosAng3;
            R[2, 2] = cosAng1 * cosAng2;

            T = new double[] { dx, dy, dz };
        }

        public double[,] Rot
        {
            get { return R; }
        }

        public double[] Transl
        {
            get
            {
                return T;
            }
        }

        /// <summary>
        /// Aplica a rotação Ry a um ponto.
        /// </summary>
        /// <param name="x">Coordenada x do ponto</param>
        /// <param name="y">Coordenada y do ponto</param>
        /// <param name="z">Coordenada z do ponto</param>
        public void ApplyRot(ref float x, ref float y, ref float z)
        {
            float[] p = { x, y, z };
            float[] pp = new float[3];
            // Multiplies by R transposed (p·R). For an orthonormal R this undoes the rotation that
            // Apply performs.
            for (byte j = 0; j < 3; j++)
                for (byte k = 0; k < 3; k++)
                    pp[j] += (float)(p[k] * this.R[k, j]);
            x = pp[0];
            y = pp[1];
            z = pp[2];
        }
        
        /// <summary>
        /// Multiplies by R directly (R·p), the same rotation Apply uses, without translation.
        /// </summary>
        public void ApplyRotInv(ref float x, ref float y, ref float z)
        {
            float[] p = { x, y, z };
            float[] pp = new float[3];
            for (byte j = 0; j < 3; j++)
                for (byte k = 0; k < 3; k++)
                    pp[j] += (float)(p[k] * this.R[j, k]);
            x = pp[0];
            y = pp[1];
            z = pp[2];
        }

        /// <summary>
        /// Aplica a translação Ty a um ponto.
        /// </summary>
        /// <param name="x">Coordenada x do ponto</param>
        /// <param name="y">Coordenada y do ponto</param>
        /// <param name="z">Coordenada z do ponto</param>
        public void ApplyTrasl(ref float x, ref float y, ref float z)
        {
            x += (float)this.T[0];
            y += (float)this.T[1];
            z += (float)this.T[2];
        }

        /// <summary>
        /// Aplica a rotação Ry e a translação Ty a um ponto.
        /// </summary>
        /// <param name="x">Coordenada x do ponto</param>
        /// <param name="y">Coordenada y do ponto</param>
        /// <param name="z">Coordenada z do ponto</param>
        public void Apply(ref float x, ref float y, ref float z)
        {
            float[] p = { x, y, z };
            float[] pp = new float[3];
            for (byte j = 0; j < 3; j++) 
                for (byte k = 0; k < 3; k++) 
                    pp[j] += (float)(p[k] * this.R[j, k]);
            x = pp[0] + (float)this.T[0];
            y = pp[1] + (float)this.T[1];
            z = pp[2] + (float)this.T[2];
        }

        /// <summary>
        /// Aplica a inversa da transformação em um ponto.
        /// </summary>
        /// <param name="x">Coordenada x do ponto</param>
        /// <param name="y">Coordenada y do ponto</param>
        /// <param name="z">Coordenada z do ponto</param>
        public void ApplyInv(ref float x, ref float y, ref float z)
        {
            // Subtracts T first and then uses Rᵀ like ApplyRot, so this is the algebraic inverse
            // of Apply.
            float[] p = { x - (float)this.T[0], y - (float)this.T[1], z - (float)this.T[2] };
            float[] pp = new float[3];
            for (byte j = 0; j < 3; j++)
                for (byte k = 0; k < 3; k++)
                    pp[j] += (float)(p[k] * this.R[k, j]);
            x = pp[0];
            y = pp[1];
            z = pp[2];
        }

        /// <summary>
        /// Cria um duplicado da instancia.
        /// </summary>
        public Transformation Duplicate()
        {
            Transformation duplicado = new Transformation();
            duplicado.R = (double[,])this.R.Clone();
            duplicado.T = (double[])this.T.Clone();
            return duplicado;
        }

        /// <summary>
        /// Adiciona outra transformação a essa.
        /// </summary>
        public void Add(Transformation t)
        {
            // Rn keeps the old R because R is zeroed and accumulated in place. The result is
            // R·t.R, and the translations are simply summed without being rotated.
            double[,] Rn = (double[,])this.R.Clone();
            System.Array.Clear(R, 0, 9);
            for (byte i = 0; i < 3; i++) for (byte j = 0; j < 3; j++) for (byte k = 0; k < 3; k++) this.R[i, j] += Rn[i, k] * t.R[k, j];
            this.T[0] += t.T[0];
            this.T[1] += t.T[1];
            this.T[2] += t.T[2];
        }
    }
}
