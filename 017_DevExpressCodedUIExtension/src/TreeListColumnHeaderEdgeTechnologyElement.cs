/*
 * Represents the resize edge of a tree list column header as a child element of that header. It is
 * identified only by its column name, which serves as its name and its ColumnName property. Its
 * friendly name is taken from the parent header.
 */
namespace DevExpress.CodedUIExtension {
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using DevExpress.Utils.CodedUISupport;
	using System.Runtime.InteropServices;

	[ComVisible(true)]
	public class TreeListColumnHeaderEdgeTechnologyElement : TreeListElementBaseTechnologyElement {
		/// <summary>
		/// When built from element info, the parent header element is made from the same info with
		/// the type set to ColumnHeader. This lets Parent resolve without another remote call.
		/// </summary>
		public TreeListColumnHeaderEdgeTechnologyElement(TreeListTechnologyElement treeList, TreeListElementInfo elementInfo) : base(treeList, elementInfo) {
			TreeListElementInfo columnHeaderElementInfo = elementInfo;
			columnHeaderElementInfo.ElementType = TreeListElements.ColumnHeader;
			parentInternal = new TreeListColumnHeaderTechnologyElement(treeList, columnHeaderElementInfo);
		}
		public TreeListColumnHeaderEdgeTechnologyElement(TreeListColumnHeaderTechnologyElement parent, string name) : base(parent, name) { }
		/// <summary>
		/// The whole search name is the column name, which matches GetName, so a name produced here
		/// can be parsed back.
		/// </summary>
		public override void FillElementInfoFromName(string name, ref TreeListElementInfo elementInfo) {
			elementInfo.ColumnName = name;
		}
		public override void SetElementType(ref TreeListElementInfo elementInfo) {
			elementInfo.ElementType = TreeListElements.ColumnHeaderEdge;
		}
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.TreeListColumnHeaderEdge; }
		}
		protected override string GetName() {
			return ElementInfo.ColumnName;
		}
		protected override string GetFriendlyName() {
			// The edge has no caption of its own, so it reuses the header's friendly name.
			return Parent.FriendlyName;
		}
		public override string ClassName {
			get { return "TreeListColumnHeaderEdge"; }
		}
		public override object GetPropertyValue(string propertyName) {
			if(propertyName == "ColumnName") {
				return ElementInfo.ColumnName;
			}
			return base.GetPropertyValue(propertyName);
		}
	}
}
