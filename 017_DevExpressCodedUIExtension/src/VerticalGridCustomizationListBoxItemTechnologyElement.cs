/*
 * Represents a row entry in a vertical grid's customization list box. It wraps a row element,
 * InnerElement, and reads from it. Name and caption come from its element info, and style, parent
 * row and child count come from its remote variable info. The list index is fetched from the
 * remote side by row name.
 */
namespace DevExpress.CodedUIExtension {
	using System.Runtime.InteropServices;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using DevExpress.Utils.CodedUISupport;
	using System.Windows.Forms;

	[ComVisible(true)]
	public class VerticalGridCustomizationListBoxItemTechnologyElement : BaseListBoxControlItemTechnologyElement {
		public VerticalGridCustomizationListBoxItemTechnologyElement(DXTechnologyElement parent, int childIndex, VerticalGridRowTechnologyElement innerElement) : base(parent, childIndex) {
			InnerElement = innerElement;
		}
		public VerticalGridRowTechnologyElement InnerElement { get; set; }
		protected override string GetName() {
			return InnerElement.ElementInfo.RowName;
		}
		public override string ClassName {
			get {
				// Category rows get their own class name, so tests can tell them from ordinary row
				// items.
				if(InnerElement.ElementInfo.ElementType == VerticalGridElements.CategoryRow)
					return "CategoryRowCustomizationListBoxItem";
				return "RowCustomizationListBoxItem";
			}
		}
		public override int ChildIndex {
			get {
				// The index is fetched again on every read and stored in instanceInternal, so it
				// follows rows being moved in the list.
				instanceInternal = IpcConnectionHelper.GetRemoteObject(InnerElement.WindowHandle).VerticalGridMethods.GetCustomizationListBoxItemIndex(InnerElement.WindowHandle, InnerElement.ElementInfo.RowName);
				return instanceInternal.Value;
			}
		}
		public string Style {
			get { return InnerElement.VariableInfo.Style; }
		}
		public string ParentRow {
			// An empty parent row means a top-level row, and then the name of this item's list box
			// parent is reported instead.
			get { return InnerElement.VariableInfo.ParentRow == string.Empty ? base.Parent.Name : InnerElement.VariableInfo.ParentRow; }
		}
		public override string Text {
			// The text is the caption from the stored element info, not live remote state.
			get { return InnerElement.ElementInfo.RowCaption; }
		}
		public int ChildrenCount {
			get { return InnerElement.VariableInfo.ChildrenCount; }
		}
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case "Style":
					return Style;
				case "Text":
					return Text;
				// "ParentName" maps to ParentRow, which falls back to the list box name for
				// top-level rows.
				case "ParentName":
					return ParentRow;
				case "ChildrenCount":
					return ChildrenCount;
				default:
					return base.GetPropertyValue(propertyName);
			}
		}
	}
}
