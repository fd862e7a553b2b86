/*
 * Solves a dense n×n linear system by Gaussian elimination with full pivoting, working in place on
 * the inherited row-major MatrixA and on the right-hand side sums.
 */
using System;

namespace Geometry.Algorithms
{
	[Serializable()]
	public class Linequ : Matrix1
	{
		private double[] sums;//待求解的线性方程组数值矩阵
		private double[] solu;//解向量
		public Linequ(int dims):base(dims)
		{
			sums=new double[dims];
			solu=new double[dims];
		}

		/// <summary>
		/// a holds dims*dims coefficients in row-major order and b holds dims right-hand values.
		/// Solve overwrites both stored copies, so call this again before each solve.
		/// </summary>
		public void setLinequ(double[] a,double[] b)
		{
			setMatrix(a);
			for(int i=0;i<index;i++)
				sums[i]=b[i];
		}
		//列主元消去法
		public double[] Solve()
		{
			int[] js;//列主元数组；
			int flag,k,tzw;
			int f=0;
			int p,q;
			double d=0;
            double t = 0;
			int L;
			js=new int[index];
			flag=1;
			for(k=0;k<=index-2;k++)
			{
				d=0;
				for(tzw=k;tzw<=index-1;tzw++)
					for(L=k;L<=index-1;L++)
					{
						t=Math.Abs(MatrixA[tzw*index+L]);
						if(t>d)
						{
							d=t;
							js[k]=L;
							f=tzw;
						}
					}
				// If the largest remaining magnitude is too small to change 1 when added to it,
				// the matrix counts as singular and solu is returned without being computed.
				if((d+1)==1)
					flag=0;
				else
				{
					if(js[k]!=k)
					{
						for(tzw=0;tzw<=index-1;tzw++)
						{
							p=tzw*index+k;
							q=tzw*index+js[k];
							t=MatrixA[p];
							MatrixA[p]=MatrixA[q];
							MatrixA[q]=t;
						}
					}
					// Row swaps touch only columns from k onward, because the earlier columns of
					// these rows are never read again.
					if(f!=k)
					{
						for(L=k;L<=index-1;L++)
						{
							p=k*index+L;
							q=f*index+L;
							t=MatrixA[p];
							MatrixA[p]=MatrixA[q];
							MatrixA[q]=t;
						}
						t=sums[k];
						sums[k]=sums[f];
						sums[f]=t;
					}
				}
				if(flag==0)
				{
					return solu;
				}
				d=MatrixA[k*index+k];
				for(L=k+1;L<=index-1;L++)
				{
					p=k*index+L;
					MatrixA[p]=MatrixA[p]/d;
				}
				sums[k]=sums[k]/d;
				for(tzw=k+1;tzw<=index-1;tzw++)
				{
					for(L=k+1;L<=index-1;L++)
					{
						p=tzw*index+L;
						MatrixA[p]=MatrixA[p]-MatrixA[tzw*index+k]*MatrixA[k*index+L];
					}
					sums[tzw]=sums[tzw]-MatrixA[tzw*index+k]*sums[k];
				}
			}
			d=MatrixA[(index-1)*index+index-1];
			if(Math.Abs(d)+1==1)
			{
				return solu;
			}
			else
			{
				solu[index-1]=sums[index-1]/d;
				for(tzw=index-2;tzw>=0;tzw=tzw-1)
				{
					t=0;
					for(L=tzw+1;L<=index-1;L++)
					{
						t=t+MatrixA[tzw*index+L]*solu[L];
					}
					solu[tzw]=sums[tzw]-t;
				}
				// Column swaps recorded in js permute the unknowns, so they are undone in reverse
				// order; the last column never pivots.
				js[index-1]=index-1;
				for( k=index-1;k>=0;k--)
				{
					if (js[k]!=k)
					{
						t=solu[k];
						solu[k]=solu[js[k]];
						solu[js[k]]=t;
					}
				}
				return solu;
			}
		}
	}
}
