/*
 * Describes a bridge project: ID, name, description, span, bridge type code and its list of
 * BridgeComponent objects. These are exposed through properties that carry category attributes for
 * a property grid.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace Geometry.Basic
{
	[Serializable()]
	public class Project
	{
		private int projectID;
		private string projectName;
		private string projectDescription;
		private int span;
		private int bridgeType;
		/// <summary>
		/// Public field. The full constructor stores the caller's list reference without copying
		/// it, so later changes to that list show up here.
		/// </summary>
		public List<BridgeComponent> ComponentList;
		[CategoryAttribute("项目ID")
		, DefaultValueAttribute(10)]
		public int ProjectID
		{
			get
			{
				return projectID;
			}
			set
			{
				projectID = value;
			}
		}

		[CategoryAttribute("项目名称")
		, DefaultValueAttribute("1")]
		public string ProjectName
		{
			get
			{
				return projectName;
			}
			set
			{
				projectName = value;
			}
		}

		[CategoryAttribute("项目描述")
		, DefaultValueAttribute("1")]
		public string ProjectDescription
		{
			get
			{
				return projectDescription;
			}
			set
			{
				projectDescription = value;
			}
		}

		[CategoryAttribute("跨径")
		, DefaultValueAttribute("1")]
		public int Span
		{
			get
			{
				return span;
			}
			set
			{
				span = value;
			}
		}

		[CategoryAttribute("桥型")
		, DefaultValueAttribute("1")]
		public int BridgeType
		{
			get
			{
				return bridgeType;
			}
			set
			{
				bridgeType = value;
			}
		}

		public Project(int pjcID, string pjcName, string pjcDescription, List<BridgeComponent> componentList, int bridgeSpan, int bdgType)
		{
			projectDescription = pjcDescription;
			projectID = pjcID;
			projectName = pjcName;
			span = bridgeSpan;
			bridgeType = bdgType;
			ComponentList = componentList;
		}

		/// <summary>
		/// Unset values are -1 or null. ComponentList starts empty rather than null, so callers can
		/// add components to it directly.
		/// </summary>
		public Project()
		{
			projectDescription = null;
			projectID = -1;
			projectName = null;
			span = -1;
			bridgeType = -1;
			ComponentList = new List<BridgeComponent>();
		}
	}
}
