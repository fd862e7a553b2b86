/*
 * Serializable record of a bridge component's ID, type and name. The three-argument constructor
 * sets them all at once; the parameterless one sets the unset markers −1, null and −1.
 */
using System;

namespace Geometry.Basic {
					/// <summary>
					/// 桥梁的构件
					/// </summary>
					[System.Serializable]
					public class BridgeComponent {
									/// <summary>
									/// 构件ID
									/// </summary>
									[System.ComponentModel.DefaultValue(10)]
									[System.ComponentModel.Category("一般信息")]
									public int BridgeComponentID;
									/// <summary>
									/// 构件类型（上部、下部）
									/// </summary>
									[System.ComponentModel.DefaultValue(10)]
									[System.ComponentModel.Category("构件类型")]
									public int BridgeComponentType;
									/// <summary>
									/// 构件的名称
									/// </summary>
									[System.ComponentModel.DefaultValue(10)]
									[System.ComponentModel.Category("构件名称")]
									public string BridgeComponentName;


									//使用构造函数配置构件
									public BridgeComponent(int componentID, string componentName, int componentType) {
													// Arguments are stored as given. The DefaultValue
													// attributes only describe the fields to designers
													// and do not initialise them.
													BridgeComponentID = componentID;
													BridgeComponentName = componentName;
													BridgeComponentType = componentType;
									}
									//构造一个构件对象，无参构造函数
									public BridgeComponent() {
													BridgeComponentID = -1;
													BridgeComponentName = null;
													BridgeComponentType = -1;
									}
					}
}
