/*
 * Holds a bridge project's ID, name, description, span, bridge type and component list, with the
 * scalar values exposed as properties over private fields. Category and DefaultValue attributes
 * only describe those properties to designers. The two constructors either take every value or
 * fill in unset markers.
 */
using System;
using System.Collections.Generic;
using Geometry.Basic;

namespace Geometry.Basic {
					/// <summary>
					/// 项目元信息类
					/// </summary>
					[System.Serializable]
					public class Project {
									/// <summary>
									/// DefaultValue declares a value without ever assigning one, so
									/// ProjectID starts at whatever the constructor set.
									/// </summary>
									[System.ComponentModel.Category("项目ID")]
									[System.ComponentModel.DefaultValue(10)]
									public int ProjectID {
													get { return projectID; }
													set { projectID = value; }
									}
									[System.ComponentModel.Category("项目名称")]
									[System.ComponentModel.DefaultValue("1")]
									public string ProjectName {
													get { return projectName; }
													set { projectName = value; }
									}
									[System.ComponentModel.Category("项目描述")]
									[System.ComponentModel.DefaultValue("1")]
									public string ProjectDescription {
													get { return projectDescription; }
													set { projectDescription = value; }
									}
									[System.ComponentModel.Category("跨径")]
									[System.ComponentModel.DefaultValue("1")]
									public int Span {
													get { return span; }
													set { span = value; }
									}
									[System.ComponentModel.Category("桥型")]
									[System.ComponentModel.DefaultValue("1")]
									public int BridgeType {
													get { return bridgeType; }
													set { bridgeType = value; }
									}

									//构件列表
									public System.Collections.Generic.List<BridgeComponent> ComponentList;
									private int projectID;
									private string projectName;
									private string projectDescription;
									private int span;
									private int bridgeType;
									//使用参数构造项目
									public Project(int pjcID, string pjcName, string pjcDescription, System.Collections.Generic.List<BridgeComponent> componentList, int bridgeSpan, int bdgType) {
													// ComponentList becomes the very list passed in, not
													// a copy. Later changes by the caller show up here,
													// and a null argument leaves it null.
													this.projectDescription = pjcDescription;
													this.projectID = pjcID;
													this.projectName = pjcName;
													this.span = bridgeSpan;
													this.bridgeType = bdgType;
													//初始化构件列表
													this.ComponentList = componentList;
									}
									//默认构造函数
									public Project() {
													// −1 and null mark unset values. Unlike the other
													// constructor, this one always starts with a new
													// empty component list.
													this.projectDescription = null;
													this.projectID = -1;
													this.projectName = null;
													this.span = -1;
													this.bridgeType = -1;
													//初始化构件列表
													this.ComponentList = new List<BridgeComponent>();
									}

					}


}
