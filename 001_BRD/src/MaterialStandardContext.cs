/*
 * Holds one MaterialStandard, which is null until SetContext or the MaS setter writes the shared
 * field; whichever runs last wins.
 */
using System;

namespace BRD
{
    /// <summary>
    /// 材料的环境，就是选的材料是钢什么的？
    /// </summary>
    [Serializable]
    public class MaterialStandardContext
    {
        MaterialStandard maS = null;//描述现在选了用什么材料，比如钢就执行钢计算类的方法

        public void SetContext(MaterialStandard maS)
        {
            this.maS = maS;
        }

        public MaterialStandard MaS
        {
            get { return maS; }
            set { maS = value; }
        }


    }
}
