/*
 * Carries the data of one load: a direction vector, a point, a value, an ID, a color, a step
 * number and a flag for showing its text.
 */
using System;
using System.Drawing;
using Geometry;

namespace openglFramework
{
     [Serializable]
  public class Load
    {
        public Vector Direct;
        public Point3D Pos;
        public double LoadValue;
        public int LoadID;
        /// <summary>
        /// Neither constructor sets this, so it stays -1 until a caller assigns it.
        /// </summary>
        public int LoadEntityID = -1;
        public Color LoadColor;
        public int Step;
        /// <summary>
        /// Both constructors overwrite this default with their argument.
        /// </summary>
        public bool isShowText=true;
        public Load(Vector _direct, Point3D _pos, double _loadValue, int _loadID, Color _color,int _step,bool _isShowText)
        {
            Direct = _direct;
            Pos = _pos;
            LoadValue = _loadValue;
            LoadID = _loadID;
            LoadColor = _color;
            Step = _step;
            isShowText = _isShowText;
        }
        /// <summary>
        /// Overload for callers without a step. It stores Step as 0 and otherwise matches the
        /// constructor above.
        /// </summary>
        public Load(Vector _direct, Point3D _pos, double _loadValue, int _loadID, Color _color, bool _isShowText)
        {
            Direct = _direct;
            Pos = _pos;
            LoadValue = _loadValue;
            LoadID = _loadID;
            LoadColor = _color;
            Step = 0;
            isShowText = _isShowText;
        }
    }
}
