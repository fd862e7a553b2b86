using System;
using System.Windows.Forms;

namespace Geometry
{
	[Serializable]
	public class Tree<T>
	{
		private T data;
		private Tree<T> left;
		private Tree<T> right;

		public Tree(T nodeValue)
		{
			data = nodeValue;
			left = null;
			right = null;
		}
		/// <summary>
		/// Leaves data at default(T) and both subtrees null.
		/// </summary>
		public Tree()
		{
		}
		public T NodeData
		{
			get
			{
				return data;
			}
			set
			{
				data = value;
			}
		}

		public Tree<T> LeftTree
		{
			get
			{
				return left;
			}
			set
			{
				left= value;
			}
		}

		public Tree<T> RightTree
		{
			get
			{
				return right;
			}
			set
			{
				right= value;
			}
		}
	}


	[Serializable]
	/// <summary>
	/// Square matrix of real numbers
	/// </summary>
	public class Matrix1
	{
		protected int index;    // dimension of the square matrix
		protected double[] MatrixA;      // the matrix, represented as an array

		/// <summary>
		/// Construct a 2D-Matrix object
		/// </summary>
		/// <param name="dims">number of rows</param>
		public Matrix1(int dims)
		{
			index = dims;
			// Stored flat, so dims 3 gives 9 doubles.
			MatrixA = new double[index*index];
		}

		/// <summary>
		/// Assign one matrix to another matrix
		/// </summary>
		/// <param name="rmatr">(r)ight-(m)a(tr)ix from which to copy</param>
		public void setMatrix(double[] rmatr)
		{
			// Copies exactly index*index entries; rmatr needs at least that many or
			// IndexOutOfRangeException is thrown, and extra entries are ignored.
			for(int a = 0; a < index*index; a++)
			{
				MatrixA[a] = rmatr[a];
			}
		}
	}
}
