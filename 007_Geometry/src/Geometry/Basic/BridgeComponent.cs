/*
 * Holds one bridge component's ID, type code and name as public fields, with attributes for
 * grouping in a property grid. The parameterless constructor marks an unset component with -1
 * codes and a null name.
 */
using System;
using System.ComponentModel;

namespace Geometry.Basic
{
	[Serializable()]
	public class BridgeComponent
	{
		[DefaultValueAttribute(10)]
		[CategoryAttribute("一般信息")]
		public int BridgeComponentID;
		[DefaultValueAttribute(10)]
		[CategoryAttribute("构件类型")]
		public int BridgeComponentType;
		[DefaultValueAttribute(10)]
		[CategoryAttribute("构件名称")]
		public string BridgeComponentName;

		public BridgeComponent(int componentID, string componentName, int componentType)
		{
			BridgeComponentID = componentID;
			BridgeComponentName = componentName;
			BridgeComponentType = componentType;
		}

		public BridgeComponent()
		{
			BridgeComponentID = -1;
			BridgeComponentName = null;
			BridgeComponentType = -1;
		}
	}
}
