/*
 * Stores an n×n matrix row-major in one flat array; setMatrix copies the first n*n values of its
 * argument.
 */
using System;

namespace Geometry
{
	[Serializable()]
	public class Matrix1
	{
		protected int index;
		protected double[] MatrixA;//n*n方阵

		public Matrix1(int dims)
		{
			index=dims;
			MatrixA=new double[index*index];
		}
		//设置矩阵的值、矩阵转成n*n的形式存到MatrixA
		public void setMatrix(double[] rmatr)
		{
			for(int i=0;i<index*index;i++)
			{
				MatrixA[i]=rmatr[i];
			}
		}

	}
}
