/*
 * Wraps a tree list column header as a Coded UI test control. Width, VisibleIndex, FilterString
 * and Fixed pass through to the base element. SortOrder and SortIndex are read and written by
 * property name through GetProperty and SetProperty. GetCell pairs this header with a node to
 * locate a cell.
 */
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Utils.CodedUISupport;
using SortOrder = System.Windows.Forms.SortOrder;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
	public class DXTreeListColumnHeader : DXTreeListElement {
		public DXTreeListColumnHeader()
			: this((UITestControl)null) {
		}
		public DXTreeListColumnHeader(UITestControl testControl)
			: base(testControl) {
		}
		/// <summary>
		/// The header is located by the column name as its Name search property and the fixed class
		/// name "TreeListColumnHeader", under the given tree list.
		/// </summary>
		public DXTreeListColumnHeader(DXTreeList treeList, string columnName)
			: base(treeList) {
			string className = "TreeListColumnHeader";
			string name = columnName;
			SearchProperties.Add(PropertyNames.Name, name);
			SearchProperties.Add(PropertyNames.ClassName, className);
		}
		#region Properties
		public override int Width
		{
			get { return base.Width; }
			set { base.Width = value; }
		}
		public override int VisibleIndex
		{
			get { return base.VisibleIndex; }
			set { base.VisibleIndex = value; }
		}
		public override string FilterString
		{
			get { return base.FilterString; }
			set { base.FilterString = value; }
		}
		public override FixedStyle Fixed
		{
			get { return base.Fixed; }
			set { base.Fixed = value; }
		}
		public SortOrder SortOrder
		{
			// CastToType converts whatever the remote property returns into a SortOrder, rather
			// than relying on a plain unboxing cast.
			get { return CodedUIUtils.CastToType<SortOrder>(GetProperty("SortOrder")); }
			set { SetProperty("SortOrder", value); }
		}
		public int SortIndex
		{
			get { return CodedUIUtils.CastToType<int>(GetProperty("SortIndex")); }
			set { SetProperty("SortIndex", value); }
		}
		#endregion
		#region Methods
		/// <summary>
		/// The cell is identified by the node plus this header's Name, so the header's Name must
		/// match the column name the cell expects.
		/// </summary>
		public DXTreeListCell GetCell(DXTreeListNode node) {
			return new DXTreeListCell(node, this.Name);
		}
		#endregion
		/// <summary>
		/// The `new` hides the inherited nested class. Its strings are the same property names
		/// passed to GetProperty and SetProperty above.
		/// </summary>
		public new class PropertyNames : DXTestControl.PropertyNames {
			public const string Width = "Width";
			public const string VisibleIndex = "VisibleIndex";
			public const string FilterString = "FilterString";
			public const string Fixed = "Fixed";
			public const string SortOrder = "SortOrder";
			public const string SortIndex = "SortIndex";
		}
	}
}
