using System.Collections.Generic;

namespace BRD
{
    public delegate void InputDataHandler(InputData inputData);
    public delegate void BasicElementsHandler(List<BasicElement> basicElements);

    /// <summary>
    /// 设计窗口确认后把输入数据和构件列表交给主窗口
    /// </summary>
    public static class DeleClass
    {
        public static event InputDataHandler InputDataEvent;
        public static event BasicElementsHandler BasicElementsEvent;

        public static void OnEvent(InputData inputData)
        {
            if (InputDataEvent != null) InputDataEvent(inputData);
        }

        public static void OnEvent(List<BasicElement> basicElements)
        {
            if (BasicElementsEvent != null) BasicElementsEvent(basicElements);
        }
    }
}
