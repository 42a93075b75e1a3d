/*
 * Represents a pivot grid headers area, identified only by its area type. GetName writes the
 * area's enum name, FillElementInfoFromName converts a name back into the area type through
 * CodedUIUtils.ConvertFromString, and the friendly name is the same string as the name.
 */
using System.Runtime.InteropServices;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using PivotGridElements = DevExpress.Utils.CodedUISupport.PivotGridElements;


namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class PivotHeadersAreaTechnologyElement : PivotGridElementBaseTechnologyElement {
		public PivotHeadersAreaTechnologyElement(PivotGridControlTechnologyElement pivot, PivotGridElementInfo elementInfo)
			: base(pivot, elementInfo) {
		}
		public PivotHeadersAreaTechnologyElement(PivotGridControlTechnologyElement pivot, string name)
			: base(pivot, name) {
		}
		public override void FillElementInfoFromName(string name, ref PivotGridElementInfo elementInfo) {
			// The whole name is converted, so it has to be the bare area text that GetName
			// produces, with no bracketed markers.
			elementInfo.Area = CodedUIUtils.ConvertFromString<PivotAreaType>(name);
		}
		public override void SetElementType(ref PivotGridElementInfo elementInfo) {
			elementInfo.ElementType = PivotGridElements.HeadersArea;
		}
		protected override string GetName() {
			return this.ElementInfo.Area.ToString();
		}
		protected override string GetFriendlyName() {
			return this.Name;
		}
		public override string ClassName {
			get { return "PivotGridHeadersArea"; }
		}
	}
}
