/*
 * Static helpers for float matrices stored as two-dimensional arrays indexed row first: scaling in
 * place, matrix-vector and matrix-matrix products, transposition and a 3 by 3 determinant. The
 * products size their results from the operand dimensions, so callers must pass operands whose
 * inner dimensions agree.
 */
namespace openglFramework.Geometry
{
    class Matrix
    {
        /// <summary>
        /// Changes the caller's array itself; every element is multiplied, so scaling by 0 zeroes
        /// the matrix.
        /// </summary>
        public static void Multiply( float scalar, ref float[,] matrix )
        {
            for ( byte i = 0; i < matrix.GetLength(0); i++ )
            {
                for ( byte j = 0; j < matrix.GetLength(1); j++ )
                {
                    matrix[i, j] *= scalar;
                }
            }
        }

        public static float[] Multiply( float[,] a, float[] b )
        {
            // One entry per row of a; b needs at least as many entries as a has columns. A 2 by 3
            // matrix times a 3-vector gives a 2-vector.
            float[] result = new float[a.GetLength(0)];
            for ( int i = 0; i < a.GetLength(0); ++i )
            {
                for ( int j = 0; j < a.GetLength( 1 ); ++j )
                {
                    result[i] += a[i, j] * b[j];
                }
            }
            return result;
        }

        public static float[,] Multiply( float[,] array1, float[,] array2 )
        {
            // An m by n times n by p product gives m by p, and each entry sums n products: a 2 by
            // 3 times a 3 by 4 gives 2 by 4 with three terms per entry.
            float[,] newArray = new float[array1.GetLength(0),array2.GetLength(1)];
            for (int i = 0; i < array1.GetLength(0); i++)
            {
                for (int j = 0; j < array2.GetLength(1); j++)
                {
                    for (int k = 0; k < array1.GetLength(1); k++)
                    {
                        newArray[i, j] += array1[i, k] * array2[k, j];
                    }
                }
            }
            return newArray;
        }

        public static float[,] Transpose( float[,] matrix )
        {
            float[,] newMatrix = new float[matrix.GetLength(1),matrix.GetLength(0)];
            for ( int i = 0; i < matrix.GetLength(0); ++i )
            {
                for ( int j = 0; j < matrix.GetLength(1); ++j )
                {
                    newMatrix[j, i] = matrix[i, j];
                }
            }
            return newMatrix;
        }

        public static float Determinant( float[,] matrix )
        {
            // The assertion runs only in debug builds; a release build reads just the first three
            // rows and columns of a larger array.
            System.Diagnostics.Debug.Assert(matrix.GetLength(0) == 3 && matrix.GetLength(1) == 3);
            float determinant = 0;
            // Rule of Sarrus: three products along the down-right diagonals minus three along the
            // up-right ones; the identity gives 1 + 0 + 0 - 0 - 0 - 0 = 1.
            determinant += matrix[0, 0] * matrix[1, 1] * matrix[2, 2];
            determinant += matrix[0, 1] * matrix[1, 2] * matrix[2, 0];
            determinant += matrix[0, 2] * matrix[1, 0] * matrix[2, 1];
            determinant -= matrix[0, 2] * matrix[1, 1] * matrix[2, 0];
            determinant -= matrix[0, 0] * matrix[1, 2] * matrix[2, 1];
            determinant -= matrix[0, 1] * matrix[1, 0] * matrix[2, 2];
            return determinant;
        }
    }
}
