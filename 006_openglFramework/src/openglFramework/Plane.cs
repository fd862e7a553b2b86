/*
 * Holds a public vector n and point p0, with no behaviour.
 */
using System;
using System.Windows.Forms;
using OpenGL;
using System.Runtime.Serialization.Formatters.Binary;
using Geometry;


namespace openglFramework
{
	[Serializable]
	public class Plane
	{
		public Vector n;
		public Point3D p0;
		public Plane()
		{

		}
	}
}
