using System;

namespace BRD
{
    /// <summary>
    /// 梁桥模型交给桥梁荷载试验分析系统的数据，各数组从 0 开始（对方从 1 开始读）。
    /// 单元：JED 个桥面系单元、FJED 个非桥面系单元、JSCB 个拉索单元、JLB 个平面支承杆件。
    /// JEOR(单元, 0..5) = i节点, j节点, i截面, j截面, 材料, 网格数；
    /// SXZ(单元, 0..7) = i端上缘x, i端下缘x, i端上缘y, i端下缘y, j端上缘x, j端下缘x, j端上缘y, j端下缘y，
    /// 支承杆件行（JE0 之后）列 0 为桩号、列 2 为桥面距；
    /// JLBR(支承, 0..4) = 约束节点, 水平约束, 垂直约束, 转角约束, 横向约束（1 约束，0 放松）；
    /// 截面 s 有 JVS(s) 个变宽点，SSC(0..2, 点) = 宽度, 高度, 空心宽，各截面的点依次排列；
    /// SEG(材料, 0..4) = 抗压弹模, 抗弯弹模, 容重, 线膨胀系数, 0。
    /// </summary>
    [Serializable]
    public class BLTData
    {
        public int JED;
        public int FJED;
        public int JSCB;
        public int JLB;
        public float[,] SXZ;
        public int[,] JEOR;
        public float YXXJZQD;
        public float YXXJZZD;
        public int QMXHXFDSHU;
        public float QMXHXFDJU;
        public float ZLLDXJJD;
        public int[,] JLBR;
        public int JS0;
        public int[] JVS;
        public float[,] SSC;
        public int JM0;
        public float[,] SEG;
        public LuXian LXJH = new LuXian();
        public int JFDJ_OpenSees;
        public int JSFANGAN;
        public int LISANFA;
        public int ZhenXingNumber;
        public float SHITIDYCC;
        public float SHITIDYCD;
        public int JMWGLX;

        /// <summary>
        /// 路线：dxdzs 个竖曲线导线点（桩号 xzh、高程 zgc、半径 rbj），
        /// jdzs 个平曲线交点（坐标 x、y，半径 R，缓和曲线 A1、A2）。
        /// </summary>
        [Serializable]
        public class LuXian
        {
            public int dxdzs;
            public float[] xzh;
            public float[] zgc;
            public float[] rbj;
            public int jdzs;
            public float[] x;
            public float[] y;
            public float[] A1;
            public float[] A2;
            public float[] R;
        }
    }
}
