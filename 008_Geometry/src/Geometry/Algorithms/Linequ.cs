/*
 * Solves a square system A·x = b by Gaussian elimination with full pivoting. A is the inherited
 * array MatrixA, read as index × index in row-major order, and b is held in sums. setLinequ must
 * run first to load A through setMatrix and copy b. Solve then overwrites both in place,
 * back-substitutes into solu and undoes its column swaps. Since the inputs are consumed, each new
 * solve needs a fresh setLinequ call.
 */
using System;

namespace Geometry.Algorithms {
					[System.Serializable] public class Linequ : Matrix1 {

									private double[] sums;		// the 右边值矩阵
									private double[] solu;		// the 解矩阵

									public Linequ(int dims)
										: base(dims) {

													sums = new double[ dims ];
													solu = new double[ dims ];
									}
									//set the equation
									public void setLinequ(double[] a, double[] b) {

													setMatrix(a);
													// Copies the first index entries of b, so b must
													// hold at least that many.
													for (int i = 0; i < index; i++)
																	sums[ i ] = b[ i ];
									}

									//about LU factoration of the 矩阵
									public double[] Solve() {

													// p[k] records which column was swapped into
													// position k at step k, so the final loop can put
													// the unknowns back in order.
													int[] p;
													int flag = 1, k = 0;
													int qi, qj;
													int ni = 0;

													double d = 0.0f, t = 0.0f;

													k = 0;
													p = new int[ index ];

													while (k <= index - 2) {

																	d = 0.0f;
																	// Full pivoting: the largest absolute value in the
																	// remaining lower-right block becomes the pivot,
																	// with its row kept in ni and its column in p[k].
																	for (int i = k; i <= index - 1; i++)
																					for (int j = k; j <= index - 1; j++) {

																									t = Math.Abs(MatrixA[ i * index + j ]);
																									if (t > d) {
																													d = t;
																													p[ k ] = j;
																													ni = i;
																									}
																	}

																	// A pivot too small to change 1 when added to it,
																	// about 1.1e-16 or less, counts as zero. Solve then
																	// returns solu untouched, holding zeros or the
																	// previous call's answer.
																	if (d + 1.0f == 1.0f)
																					flag = 0;
																	else {
																					if (p[ k ] != k)
																									for (int i = 0; i <= index - 1; i++) {
																													qi = i * index + k;
																													qj = i * index + p[ k ];
																													t = MatrixA[ qi ];
																													MatrixA[ qi ] = MatrixA[ qj ];
																													MatrixA[ qj ] = t;
																									}
																					// Rows are swapped only from column k rightwards,
																					// because earlier columns are never read again. The
																					// matching right-hand-side entries swap with them.
																					if (ni != k) {
																									for (int j = k; j <= index - 1; j++) {
																													qi = k * index + j;
																													qj = ni * index + j;
																													t = MatrixA[ qi ];
																													MatrixA[ qi ] = MatrixA[ qj ];
																													MatrixA[ qj ] = t;
																									}

																									t = sums[ k ];
																									sums[ k ] = sums[ ni ];
																									sums[ ni ] = t;
																					}
																	}

																	if (flag == 0) {
                                    return solu;
                                  }
																	else {
																					d = MatrixA[ k * index + k ];
																					// Divides the pivot row right of the diagonal, and
																					// its right-hand side, by the pivot. The diagonal
																					// itself is left as is and treated as 1, which is
																					// why back substitution does not divide by it.
																					for (int j = k + 1; j <= index - 1; j++) {
																									qi = k * index + j;
																									MatrixA[ qi ] = MatrixA[ qi ] / d;
																					}
																					sums[ k ] = sums[ k ] / d;

																					for (int i = k + 1; i <= index - 1; i++) {
																									for (int j = k + 1; j <= index - 1; j++) {
																													qi = i * index + j;
																													MatrixA[ qi ] = (MatrixA[ qi ]) - (MatrixA[ i * index + k ]) * (MatrixA[ k * index + j ]);
																									}
																									sums[ i ] = sums[ i ] - (MatrixA[ i * index + k ]) * (sums[ k ]);
																					}
																	}
																	k = k + 1;
													}

													// The last pivot is never normalised inside the
													// loop, so it is tested here and then divided by.
													d = MatrixA[ (index - 1) * index + index - 1 ];
													if (Math.Abs(d) + 1.0f == 1.0f) {
                                  return solu;
													} else {

																	solu[ index - 1 ] = sums[ index - 1 ] / d;

																	for (int i = index - 2; i >= 0; i--) {
																					t = 0f;
																					for (int j = i + 1; j <= index - 1; j++)
																									t = t + (MatrixA[ i * index + j ]) * solu[ j ];
																					solu[ i ] = sums[ i ] - t;
																	}

																	// Marks the last position as unswapped, so the
																	// unpermuting loop leaves it alone.
																	p[ index - 1 ] = index - 1;

																	// Undoes the column swaps in the reverse of the
																	// order they were made.
																	for (int i = index - 1; i >= 0; i--) {
																					if (p[ i ] != i) {
																									t = solu[ i ];
																									solu[ i ] = solu[ p[ i ] ];
																									solu[ p[ i ] ] = t;
																					}
																	}

																	return solu;
													}
									}

					}				// Line
}				// namespace Geometry.Algorithms
