/*
 * Element for the separator of a row header, in a vertical grid or, when its parent is a property
 * grid control, in a property grid. That test picks both its class name and its control type name.
 * Its name is its parent's name, and its friendly name is its class name.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class VerticalGridHeaderSeparatorTechnologyElement : VerticalGridElementBaseTechnologyElement {
		public VerticalGridHeaderSeparatorTechnologyElement(VerticalGridTechnologyElement verticalGrid, VerticalGridElementInfo elementInfo) : base(verticalGrid, elementInfo) { }
		public VerticalGridHeaderSeparatorTechnologyElement(VerticalGridTechnologyElement parent, string name) : base(parent, name) { }
		/// <summary>
		/// Building from a name only puts the name into RowName; the element type comes from
		/// SetElementType.
		/// </summary>
		public override void FillElementInfoFromName(string name, ref VerticalGridElementInfo elementInfo) {
			elementInfo.RowName = name;
		}
		public override void SetElementType(ref VerticalGridElementInfo elementInfo) {
			elementInfo.ElementType = VerticalGridElements.HeaderSeparator;
		}
		public override string ControlTypeName {
			get {
				return IsPropertyGridControlElement(Parent) ? TestControlsHelper.DXControlTypes.PropertyGridHeaderSeparator : TestControlsHelper.DXControlTypes.VerticalGridHeaderSeparator;
			}
		}
		/// <summary>
		/// A separator has no name of its own, so separators under the same parent report the same
		/// name.
		/// </summary>
		protected override string GetName() {
			return Parent.Name;
		}
		protected override string GetFriendlyName() {
			return ClassName;
		}
		public override string ClassName {
			get { return IsPropertyGridControlElement(Parent) ? TestControlsHelper.DXClassNames.PropertyGridHeaderSeparator : TestControlsHelper.DXClassNames.VerticalGridHeaderSeparator; }
		}
	}
}
