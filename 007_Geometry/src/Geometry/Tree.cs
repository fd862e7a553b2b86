/*
 * Binary tree node holding one value plus left and right child references, all exposed as settable
 * properties. The parameterless constructor leaves the value at its type's default.
 */
using System;

namespace Geometry
{
	[Serializable()]
	//泛型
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
		public Tree()
		{
		}
		//返回结点数据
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
		//返回左子树
		public Tree<T> LeftTree
		{
			get
			{
				return left;
			}
			set
			{
				left = value;
			}
		}
		//返回右子树
		public Tree<T> RightTree
		{
			get
			{
				return right;
			}
			set
			{
				right = value;
			}
		}
	}
}
