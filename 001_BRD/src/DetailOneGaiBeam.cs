/*
 * Cap beam centred on a recorded node along z. It derives its start from the centre and ties its
 * two units to the nodes either side of the centre node.
 */
using System;
using System.Drawing;

namespace BRD
{
    [Serializable]
    public class DetailOneGaiBeam : BasicElement
    {
        private Geometry.Point3D _pt;
        private int _centerIndex;
        public Geometry.Point3D Pt { get { return _pt; } set { _pt = value; } }

        public DetailOneGaiBeam() { }
        public DetailOneGaiBeam(Section section, Material material, PointInfo ptInfo, float length, Eccentricity ecc)
            : base(BRD.Material.Clone(material), section, ecc, ptInfo.pt.y, ptInfo.pt.z, length, 1, 0)
        {
            type = "盖梁";
            Vector = new Geometry.Vector(0, 0, 1);
            Pt = ptInfo.pt;
            _centerIndex = ptInfo.Index;
            Color = Color.FromArgb(170, 170, 170);
            // GetPara reads the centre and direction, so Pt and Vector must be set before it runs.
            GetPara();
        }

        private void GetPara()
        {
            Geometry.Point3D pt = Geometry.Point3D.Move(_pt, -_vector, _length / 2);
            fBegin = pt.z;
            Height = pt.y;
            StartPt = new Geometry.Point3D(0, _height, _fBegin);
        }

        /// <summary>
        /// Needs at least two units: for centre node 7 they run 6 to 7 and 7 to 8.
        /// </summary>
        public void ConnectPtIDAdjust()
        {
            if (_unitGroup.UnitCount == 0)
                return;

            _unitGroup[0].iID = _centerIndex-1;
            _unitGroup[0].jID = _centerIndex;
            _unitGroup[1].iID = _centerIndex;
            _unitGroup[1].jID = _centerIndex+1;
        }

        public override void GetEdges(bool IsEcc)
        {
            PtList.Add(new Geometry.Point3D(fBegin, Height, 0));
        }
    }
}
