/*
 * Represents the caption bar of a ribbon and builds its children from search properties alone.
 * Each of the three supported item class names produces one element of the matching type. That
 * element's search info carries the requested item name with InCaptionBar set to true.
 */
using DevExpress.Utils.CodedUISupport;
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class RibbonCaptionBarTechnologyElement : RibbonElementBaseTechnologyElement {
		public RibbonCaptionBarTechnologyElement(RibbonControlTechnologyElement ribbon, RibbonElementSearchInfo elementInfo) : base(ribbon, elementInfo) { }
		protected override void SetElementType() {
			// Fixes the element type in the shared search info to the caption bar.
			elementInfoInternal.ElementType = RibbonElements.RibbonCaptionBar;
		}
		public override string ControlTypeName { get { return TestControlsHelper.DXControlTypes.RibbonBar; } }
		public override string ClassName { get { return "RibbonCaptionBar"; } }
		/// <summary>
		/// The name is the constant class name, so every caption bar gets the same name.
		/// </summary>
		protected override string GetName() {
			return ClassName;
		}
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			List<UITechnologyElement> children = new List<UITechnologyElement>();
			if(searchProperties.ClassName.Value == "RibbonItem") {
				RibbonElementSearchInfo si = new RibbonElementSearchInfo();
				si.Item = searchProperties.Name.Value;
				si.InCaptionBar = true;
				children.Add(new RibbonItemTechnologyElement(Ribbon, si));
			}
			else if(searchProperties.ClassName.Value == "RibbonEditItem") {
				RibbonElementSearchInfo si = new RibbonElementSearchInfo();
				si.Item = searchProperties.Name.Value;
				si.InCaptionBar = true;
				children.Add(new RibbonEditItemTechnologyElement(Ribbon, si));
			}
			else if(searchProperties.ClassName.Value == "RibbonBaseButtonItem") {
				RibbonElementSearchInfo si = new RibbonElementSearchInfo();
				si.Item = searchProperties.Name.Value;
				si.InCaptionBar = true;
				children.Add(new RibbonBaseButtonItemTechnologyElement(Ribbon, si));
			}
			// Any other class name yields an empty array; this method does not fall back to the
			// base search.
			return children.ToArray();
		}
	}
}
