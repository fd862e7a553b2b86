namespace BRD
{
    /// <summary>
    /// 截面相对于构件轴线的位置：轴线过截面中心、顶部或底部。
    /// </summary>
    public enum Eccentricity
    {
        Center,
        Top,
        Bottom
    }

    /// <summary>
    /// 拱轴线类型
    /// </summary>
    public enum AxisType
    {
        圆弧线,
        二次抛物线,
        悬链线
    }

    /// <summary>
    /// 预览图所画的拱桥类型
    /// </summary>
    public enum BridgeType
    {
        中承式拱桥,
        ThroughTypeBridge
    }
}
