/*
 * Declares plain data shapes used across the geometry code: named float parameters with
 * descriptions, point lists paired with an integer operation code, vertex and plane enums, and a
 * serializable list of hole points.
 */
using System;
using System.Collections.Generic;

namespace Geometry
{
    public struct ParaData
    {
        public string m_Name;
        public float m_Value;
        public string m_Description;
    }
    public struct GeometryData
    {
        public List<Point3D> m_Geometry;
        public int Operation;
    }
    public struct Atom
    {
        public List<ParaData> m_Geometry;
        public int Operation;
    }
    public enum VertexType
    { 
        ErrorPoint,
        ConvexPoint,
        ConcavePoint
    }
    public enum Plane
    {
        xy,
        xz,
        yz
    }
    [Serializable]
    public struct HoleCell
    {
        public List<Point3D> PointList;
    }
    
}
