/*
 * Deck member laid along the bridge. It keeps cumulative key positions in _keyLengthLists and
 * hands hanger and column layouts back as spacings. It splits itself around cap beams by appending
 * a key list of alternating free lengths and cap widths. DoubleLengthList and GetHalf repeat or
 * trim the built geometry, and GetUnitGroup turns volumes, edges and sections into units. Key
 * lists are read by fixed index, so LassoSet's list must sit at index 0 and ColumnSet's at index
 * 1.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Drawing;

namespace BRD
{
    [Serializable]
    public class DetailDeck : BasicElement 
    {
        /// <summary>
        /// Needs more than two key lists and returns the second one as spacings; otherwise it
        /// throws.
        /// </summary>
        public List<float> ColumnSet
        {
            get
            {
                if (_keyLengthLists.Count > 2)
                {
                    return AntiConvertList(_keyLengthLists[1]);
                }

                throw new Exception("桥面系未给出立柱布置信息!");
            }
        }

        /// <summary>
        /// Needs at least two key lists and returns the first one as spacings; otherwise it throws.
        /// </summary>
        public List<float> LassoSet
        {
            get
            {
                if (_keyLengthLists.Count > 1)
                {
                    return AntiConvertList(_keyLengthLists[0]);
                }

                throw new Exception("桥面系未给出吊杆布置信息!");
            }
        }

        public DetailDeck() { }
        public DetailDeck(Section section, Material material, float length, float Height, float fBegin, int count, float dis, Eccentricity ecc)
        : base(BRD.Material.Clone(material), section, ecc, Height, fBegin, length, count, dis)
        {
            type = "桥面系";
            Vector = new Geometry.Vector(0, 0, 1);
            Color = Color.FromArgb(113, 113, 113);
        }

        /// <summary>
        /// Repeats the segment pattern once: spacings [2, 3] become [2, 3, 2, 3] and _length 5
        /// becomes 10, stored back as cumulative positions.
        /// </summary>
        public void DoubleLengthList()
        {
            _lengthList = AntiConvertList(_lengthList);
            List<float> newList = _lengthList.GetRange(0, _lengthList.Count);
            newList.AddRange(_lengthList);
            _lengthList = ConvertList(newList);

            _length = 2 * _length;
        }

        /// <summary>
        /// Keeps one half of the built deck. When f2 &gt; f1 it keeps the second half of
        /// basicEdges, moved back by _length / 2 along z; otherwise the first half. Both halves
        /// keep the middle section: with 5 sections the second half keeps indices 2 to 4 and the
        /// first half 0 to 2.
        /// </summary>
        public void GetHalf(float f1, float f2)
        {
            if (basicEdges.Count == 0)
                throw new Exception("未定义基线");

            if (_sectionList.Count == 0)
                throw new Exception("未定义面");

            if (f2 > f1)
            {
                basicEdges = basicEdges.GetRange(basicEdges.Count / 2, basicEdges.Count / 2);
                openglFramework.LineLoop lineLoop = new openglFramework.LineLoop(basicEdges);
                lineLoop.Move(new Geometry.Vector(0, 0, -_length / 2));
                basicEdges = lineLoop.edgeList;

                _qljcSectionList = _qljcSectionList.GetRange((_qljcSectionList.Count - 1) / 2, _qljcSectionList.Count / 2 + 1);
                _sectionList = _sectionList.GetRange((_sectionList.Count - 1) / 2, _sectionList.Count / 2 + 1);
            }
            else
            {
                basicEdges = basicEdges.GetRange(0, basicEdges.Count / 2);
                _qljcSectionList = _qljcSectionList.GetRange(0, _qljcSectionList.Count / 2 + 1);
                _sectionList = _sectionList.GetRange(0, _sectionList.Count / 2 + 1);
            }
        }

        /// <summary>
        /// Splits the deck around cap beams at the positions in key list index, with one width per
        /// position. Each gap loses half of the cap on either side. With _length 30, keys [10, 20]
        /// and widths [2, 2] the pieces are [9, 2, 8, 2, 9], appended as a new cumulative key list.
        /// An empty width list does nothing, and a piece below MiniPrecision throws.
        /// </summary>
        public void ForCopingDivide(List<float> copingLength, int index)
        {
            if (copingLength.Count == 0)
                return;

            if (!(_keyLengthLists[index].Count > 0))
                throw new Exception("未给出盖梁位置桩号!");

            if (!(copingLength.Count == _keyLengthLists[index].Count))
                throw new Exception("盖梁数量存在问题！");

            List<float> lengthList = AntiConvertList(_keyLengthLists[index]);
            List<float> newList = new List<float>();

            // A leading zero width lets the first gap lose only half of the first cap; it is
            // removed again once the pieces are built.
            copingLength.Insert(0, 0);

            for (int i = 1; i < lengthList.Count + 1; i++)
            {
                float result = lengthList[i - 1] - copingLength[i] / 2 - copingLength[i - 1] / 2;
                if (result < MiniPrecision)
                    throw new Exception("盖梁宽度不合理！");

                newList.Add(result);
                newList.Add(copingLength[i]);
            }
            // The end piece runs from the last key position to _length, less half of the last cap.
            float last = _length - _keyLengthLists[index][_keyLengthLists[index].Count - 1] - copingLength[copingLength.Count - 1] / 2;
            if (last < MiniPrecision)
                throw new Exception("盖梁宽度不合理！");

            copingLength.RemoveAt(0);
            newList.Add(last);
            _keyLengthLists.Add(ConvertList(newList));
        }

        /// <summary>
        /// Throws only when both key lists are empty; the end piece is measured from the largest
        /// position across both.
        /// </summary>
        public void ForCopingDivide(List<float> copingLength)
        {
            if (copingLength.Count == 0)
                return;

            // Uses the positions of both of the first two key lists in ascending order, so the cap
            // count must equal the combined size of both.
            if (_keyLengthLists[0].Count <= 0 && _keyLengthLists[1].Count <= 0)
                throw new Exception("未给出盖梁位置桩号!");

            if (!(copingLength.Count == (_keyLengthLists[0].Count + _keyLengthLists[1].Count)))
                throw new Exception("盖梁数量存在问题！");

            // copingLength follows the key lists in turn, so each width is sorted with its position.
            List<float> keys = _keyLengthLists[0].Concat(_keyLengthLists[1]).ToList();
            // OrderBy is stable, so equal positions keep list 0 ahead of list 1.
            List<int> order = Enumerable.Range(0, keys.Count).OrderBy(i => keys[i]).ToList();
            List<float> sortedKeys = order.Select(i => keys[i]).ToList();
            // copingLength now names a new list, so the zero inserted below never reaches the
            // caller's list.
            copingLength = order.Select(i => copingLength[i]).ToList();

            List<float> lengthList = AntiConvertList(sortedKeys);
            List<float> newList = new List<float>();

            copingLength.Insert(0, 0);

            for (int i = 1; i < lengthList.Count + 1; i++)
            {
                float result = lengthList[i - 1] - copingLength[i] / 2 - copingLength[i - 1] / 2;
                if (result < MiniPrecision)
                    throw new Exception("盖梁宽度不合理！");

                newList.Add(result);
                newList.Add(copingLength[i]);
            }
            float last = _length - sortedKeys[sortedKeys.Count - 1] - copingLength[copingLength.Count - 1] / 2;
            if (last < MiniPrecision)
                throw new Exception("盖梁宽度不合理！");

            copingLength.RemoveAt(0);
            newList.Add(last);
            _keyLengthLists.Add(ConvertList(newList));
        }


        /// <summary>
        /// Throws if no volumes were given. When unitBeginIndex is non-zero, every unit's end node
        /// IDs drop by one, so iID 5 becomes 4. At zero they stay as built.
        /// </summary>
        public void GetUnitGroup(int unitBeginIndex)
        {
            if (!(_volumeList.Count > 0))
                throw new Exception(type + "未给予\"体\"信息");

            _unitGroup = new UnitGroup(type, _volumeList, unitBeginIndex, basicEdges, _qljcSectionList, _count, _dis, _color);

            if (unitBeginIndex != 0)
            {
                for (int i = 0; i < _unitGroup.UnitCount; i++)
                {
                    _unitGroup[i].iID = _unitGroup[i].iID - 1;
                    _unitGroup[i].jID = _unitGroup[i].jID - 1;
                }
            }
        }

        /// <summary>
        /// Adds a 2D outline edge at y = Height from x = fBegin to x = _length; IsEcc is not used.
        /// </summary>
        public override void GetEdges(bool IsEcc)
        {
            Geometry.Edge edge = new Geometry.Edge(new Geometry.Point3D(fBegin, Height, 0), new Geometry.Point3D(_length, Height, 0));
            EdgeList.Add(edge);
        }

        /// <summary>
        /// Same outline edge, but it ends at fBegin + length, so the caller sets the drawn span.
        /// </summary>
        public void GetEdges(float length)
        {
            Geometry.Edge edge = new Geometry.Edge(new Geometry.Point3D(fBegin, Height, 0), new Geometry.Point3D(fBegin + length, Height, 0));
            EdgeList.Add(edge);
        }

    }

}
