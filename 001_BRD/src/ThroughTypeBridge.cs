using System;
using System.Collections.Generic;

namespace BRD
{
    /// <summary>
    /// 单跨下承式拱桥：桥面系与拱脚同高，拱肋两端接在桥面系两端（见 OrganizeComponent.GetDetailOneArch），
    /// 吊杆从桥面系上的吊点连到拱肋上的吊点。
    /// </summary>
    class ThroughTypeBridge : OrganizeComponent
    {
        public List<DetailLasso> DetailLassos = new List<DetailLasso>();
        Eccentricity detailLassosEcc = Eccentricity.Center;

        public ThroughTypeBridge(List<DgvCopingInfo> dgvCopingInfos)
            : base(dgvCopingInfos)
        {
        }

        /// <summary>
        /// 需先生成桥面系和拱肋。落在拱外的吊点（LeftCounts[0] 个）跳过。
        /// </summary>
        public List<DetailLasso> GetDetailLassos(List<DgvLassoInfo> dgvLassoInfoList)
        {
            int LPrevious = DetailOneArch.LeftCounts[0];
            for (int i = 0; i < DetailOneArch.RecordPtInfos[0].Count; i++)
            {
                DgvLassoInfo info = dgvLassoInfoList[i + LPrevious];
                DetailLasso ins = new DetailLasso(info.Section, info.Material, DetailDeck.RecordPtInfos[0][i + LPrevious],
                    DetailOneArch.RecordPtInfos[0][i], info.HorizontalCount, info.HorizontalDis, detailLassosEcc);
                ins.GetBasicEdge();
                ins.GetSectionList();
                ins.GetVolumeList();
                ins.VolumeExpand();
                ins.GetUnitGroup(_unitBeginIndex);
                ins.ConnectPtIDAdjust();
                _unitBeginIndex = ins.UnitGroup.UnitEndIndex;
                DetailLassos.Add(ins);
            }
            return DetailLassos;
        }
    }
}
