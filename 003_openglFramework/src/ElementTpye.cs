/*
 * Declares display enumerations: the node kind, the node colour, and the intersection kind, which
 * is a line, point or plane.
 */
namespace openglFramework
{
    #region 显示节点类型
    public enum Nodetype
    {
        /// <summary>
        /// 参考节点.红色
        /// </summary>
        Refer_pt,
        /// <summary>
        /// 几何节点.蓝色
        /// </summary>
        pt
    };
    #endregion
    #region 显示节点颜色类型
    public enum igesColorTable : int
    {
        /// <summary>
        /// NoColor takes 0, so Black is 1 and White is 8.
        /// </summary>
        NoColor, Black, Red, Green, Blue, Yellow, Magenta, Cyan, White
    }
    #endregion
    #region 交线,交点和平面
    public enum Intersection
    {
        line, Point, Plane
    };
    #endregion
}
