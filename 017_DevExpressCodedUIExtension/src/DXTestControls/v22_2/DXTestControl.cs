/*
 * Wraps a DevExpress control for Coded UI tests as a UITestControl whose technology name ties it
 * to the DevExpress v22.2 technology. Almost every member is a typed property that passes a name
 * from the nested PropertyNames class to GetProperty or SetProperty and casts the result, so
 * reading or assigning one queries or drives the live control. Exists and SelectText work with the
 * technology element and the window handle directly. The static FromDXTechnologyElement family
 * turns DXTechnologyElement objects back into test controls. It builds any missing container by
 * walking the QueryId ancestor chain, then calls UITestControl's non-public FromTechnologyElement,
 * found once by reflection and cached in a static field, and copies the query's conditions and
 * search configurations onto the new control.
 */
#pragma warning restore 1591

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
	using System;
	using System.Collections.Generic;
	using System.Linq;
	using System.Windows.Forms;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using Microsoft.VisualStudio.TestTools.UITesting;
	using DevExpress.Utils.CodedUISupport;
	using System.ComponentModel;
	using System.Reflection;

	/// <summary>
	/// Of the public property wrappers, only PerformClick and PerformDblClick are not virtual, so a
	/// derived control can change how any other property is read or written.
	/// </summary>
	public class DXTestControl : UITestControl {
		/// <summary>
		/// Passes a null parent through the constructor chain, so the technology name is still
		/// assigned.
		/// </summary>
		public DXTestControl() : this(null) { }
		/// <summary>
		/// Every constructor reaches this one, so each instance carries the DevExpress v22.2
		/// technology name that Coded UI uses to route searches and property calls to the matching
		/// technology manager.
		/// </summary>
		public DXTestControl(UITestControl parent) : base(parent) { 
			TechnologyName = "DevExpress.v22.2";
		}
		/// <summary>
		/// Builds a control ready to search by three criteria. The level is stored as its decimal
		/// string, e.g. 2 becomes "2", because search property values are strings. This overload
		/// only ever writes a number, so the string HierarchyLevelAny cannot come through it. The
		/// properties are added after the chained constructor has run, so the technology name is
		/// already in place.
		/// </summary>
		public DXTestControl(UITestControl parent, string name, string className, int hierarchyLevel) : this(parent) {
			SearchProperties.Add(PropertyNames.Name, name);
			SearchProperties.Add(PropertyNames.ClassName, className);
			SearchProperties.Add(PropertyNames.HierarchyLevel, hierarchyLevel.ToString());
		}
		/// <summary>
		/// A HierarchyLevel search value that is not a number, which the int-taking constructor
		/// cannot produce.
		/// </summary>
		public const string HierarchyLevelAny = "any";
		protected string valueTypeInternal = null;
		/// <summary>
		/// Names passed to GetProperty and SetProperty. Deriving from UITestControl.PropertyNames
		/// lets code reach the framework's own names through this same class, as the constructors
		/// and the Exists and conversion code do with Name, ClassName and UITechnologyElement. Each
		/// constant's value equals its identifier, so the string the provider receives is exactly
		/// the member name.
		/// </summary>
		public class PropertyNames : UITestControl.PropertyNames {
			/// <summary>
			/// Search property written by the three-argument constructor as a decimal string.
			/// </summary>
			public const string HierarchyLevel = "HierarchyLevel";
			/// <summary>
			/// EditorBrowsable Never hides a name from IntelliSense without removing it. The names
			/// without the attribute stay visible: HierarchyLevel, Appearance, ControlClassName,
			/// HasFocus, OrderOfInvocation, ReadOnly and WindowHandle.
			/// </summary>
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string ActiveEditorValue = "ActiveEditorValue";
			public const string Appearance = "Appearance";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string BandName = "BandName";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string BandPositionAsString = "BandPositionAsString";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string BandWidthAsString = "BandWidthAsString";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string CellValue = "CellValue";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string Checked = "Checked";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string CheckedIndices = "CheckedIndices";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string CheckedIndicesAsString = "CheckedIndicesAsString";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string CheckedItems = "CheckedItems";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string CheckedItemsAsString = "CheckedItemsAsString";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string CheckState = "CheckState";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string CheckStateAsString = "CheckStateAsString";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string ColumnName = "ColumnName";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string ColumnIndex = "ColumnIndex";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string ColumnPositionAsString = "ColumnPositionAsString";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string ColumnWidthAsString = "ColumnWidthAsString";
			public const string ControlClassName = "ControlClassName";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string DateTime = "DateTime";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string DockInfoAsString = "DockInfoAsString";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string DockStyle = "DockStyle";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string Enabled = "Enabled";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string ErrorText = "ErrorText";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string Exists = "Exists";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string Field = "Field";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string Fixed = "Fixed";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string FilterActive = "FilterActive";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string FilterString = "FilterString";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string FocusedCell = "FocusedCell";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string FocusedCellAsString = "FocusedCellAsString";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string FocusedRowAsString = "FocusedRowAsString";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string FooterRow = "FooterRow";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string GroupIndex = "GroupIndex";
			public const string HasFocus = "HasFocus";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string Height = "Height";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string HScrollBarValue = "HScrollBarValue";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string Index = "Index";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string IsFloating = "IsFloating";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string IsTab = "IsTab";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string ItemsText = "ItemsText";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string Level = "Level";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string MRUItems = "MRUItems";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string MRUItemsAsString = "MRUItemsAsString";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string NodesCount = "NodesCount";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string OpenCustomFilterWindow = "OpenCustomFilterWindow";
			public const string OrderOfInvocation = "OrderOfInvocation";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string Orientation = "Orientation";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string ParentBandName = "ParentBandName";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string ParentName = "ParentName";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string ParentCount = "ParentCount";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string PerformClick = "PerformClick";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string PerformDblClick = "PerformDblClick";
			public const string ReadOnly = "ReadOnly";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string RowHandle = "RowHandle";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string RowIndex = "RowIndex";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string Selected = "Selected";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string SelectedIndex = "SelectedIndex";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string SelectedIndices = "SelectedIndices";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string SelectedIndicesAsString = "SelectedIndicesAsString";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string SelectedItemsAsString = "SelectedItemsAsString";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string SelectedItems = "SelectedItems";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string SelectionLength = "SelectionLength";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string SelectionStart = "SelectionStart";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string Size = "Size";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string SplitterPosition = "SplitterPosition";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string TabPageCount = "TabPageCount";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string Text = "Text";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string ToolTip = "ToolTip";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string Value = "Value";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string ValueAsString = "ValueAsString";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string ValueMinimum = "ValueMinimum";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string ValueMaximum = "ValueMaximum";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string ValueTypeName = "ValueTypeName";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string ViewName = "ViewName";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string Visible = "Visible";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string VisibleIndex = "VisibleIndex";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string VScrollBarValue = "VScrollBarValue";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string Width = "Width";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string NavigationPaneMaxVisibleGroups = "NavigationPaneMaxVisibleGroups";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string Expanded = "Expanded";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string ActiveChildName = "ActiveChildName";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string LeftMargin = "LeftMargin";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string RightMargin = "RightMargin";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string TopMargin = "TopMargin";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string BottomMargin = "BottomMargin";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string RecordIndex = "RecordIndex";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string CellIndex = "CellIndex";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string AccessKey = "AccessKey";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string Area = "Area";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string AutoSearchText = "AutoSearchText";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string CellLengths = "CellLengths";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string CellWidth = "CellWidth";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string ColumnCount = "ColumnCount";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string ControlName = "ControlName";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string FieldWidth = "FieldWidth";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string HeaderCellLengths = "HeaderCellLengths";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string ItemCount = "ItemCount";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string Location = "Location";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string PopupSizeAsString = "PopupSizeAsString";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string RecordWidth = "RecordWidth";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string RecordsInterval = "RecordsInterval";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string RowCount = "RowCount";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string RowHeaderWidth = "RowHeaderWidth";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string RowHeight = "RowHeight";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string RowName = "RowName";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string SortIndex = "SortIndex";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string SortOrder = "SortOrder";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string StateImageIndex = "StateImageIndex";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string Style = "Style";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string SubItemCount = "SubItemCount";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string Tabbed = "Tabbed";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string TagAsString = "TagAsString";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string ChildrenCount = "ChildrenCount";
			[EditorBrowsable(EditorBrowsableState.Never)]
			public const string DisplayedProperty = "DisplayedProperty";
			/// <summary>
			/// Read by SelectText to get the window handle that addresses the remote call.
			/// </summary>
			public const string WindowHandle = "WindowHandle";
		}
		/// <summary>
		/// Each wrapper below reads by casting the object GetProperty returns and writes by handing
		/// the value to SetProperty under the matching PropertyNames constant. A cast to a value
		/// type such as int or bool throws if the provider returns null or another type, so the
		/// provider must send exactly the declared type.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string ActiveChildName { get { return (string)GetProperty(PropertyNames.ActiveChildName); } set { SetProperty(PropertyNames.ActiveChildName, value); } }
		/// <summary>
		/// Setter-only: assigning pushes the value through SetProperty, and the class offers no
		/// getter for this name.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string ActiveEditorValue { set { SetProperty(PropertyNames.ActiveEditorValue, value); } }
		/// <summary>
		/// Read-only; the result is cast to AppearanceObject, so a provider returning another type
		/// makes the getter throw.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual AppearanceObject Appearance { get { return (AppearanceObject)GetProperty(PropertyNames.Appearance); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string BandPositionAsString { get { return (string)GetProperty(PropertyNames.BandPositionAsString); } set { SetProperty(PropertyNames.BandPositionAsString, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string BandWidthAsString { get { return (string)GetProperty(PropertyNames.BandWidthAsString); } set { SetProperty(PropertyNames.BandWidthAsString, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string CellValue { get { return (string)GetProperty(PropertyNames.CellValue); } set { SetProperty(PropertyNames.CellValue, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual bool Checked { get { return (bool)GetProperty(PropertyNames.Checked); } set { SetProperty(PropertyNames.Checked, value); } }
		/// <summary>
		/// Array-typed wrappers cast straight to int[] or string[], so a null result comes back as
		/// null rather than throwing, unlike the value-type wrappers.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int[] CheckedIndices { get { return (int[])GetProperty(PropertyNames.CheckedIndices); } set { SetProperty(PropertyNames.CheckedIndices, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string CheckedIndicesAsString { get { return (string)GetProperty(PropertyNames.CheckedIndicesAsString); } set { SetProperty(PropertyNames.CheckedIndicesAsString, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string[] CheckedItems { get { return (string[])GetProperty(PropertyNames.CheckedItems); } set { SetProperty(PropertyNames.CheckedItems, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string CheckedItemsAsString { get { return (string)GetProperty(PropertyNames.CheckedItemsAsString); } }
		/// <summary>
		/// Uses the Windows Forms CheckState enum; the getter unboxes the provider's result
		/// directly to it, while the setter hands over the enum value itself.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual CheckState CheckState { get { return (CheckState)GetProperty(PropertyNames.CheckState); } set { SetProperty(PropertyNames.CheckState, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string CheckStateAsString { get { return (string)GetProperty(PropertyNames.CheckStateAsString); } set { SetProperty(PropertyNames.CheckStateAsString, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string ColumnName { get { return (string)GetProperty(PropertyNames.ColumnName); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int ColumnIndex { get { return (int)GetProperty(PropertyNames.ColumnIndex); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string ColumnPositionAsString { set { SetProperty(PropertyNames.ColumnPositionAsString, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string ColumnWidthAsString { set { SetProperty(PropertyNames.ColumnWidthAsString, value); } }
		/// <summary>
		/// Read-only, and visible in IntelliSense unlike most wrappers here.
		/// </summary>
		public virtual string ControlClassName { get { return (string)GetProperty(PropertyNames.ControlClassName); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual DateTime DateTime { get { return (DateTime)GetProperty(PropertyNames.DateTime); } set { SetProperty(PropertyNames.DateTime, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string DockInfoAsString { get { return (string)GetProperty(PropertyNames.DockInfoAsString); } set { SetProperty(PropertyNames.DockInfoAsString, value); } }
		/// <summary>
		/// The as cast yields null when the element behind this control is not a
		/// DXTechnologyElement.
		/// </summary>
		internal DXTechnologyElement TechnologyElement { get { return GetProperty(PropertyNames.UITechnologyElement) as DXTechnologyElement; } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string ErrorText { get { return (string)GetProperty(PropertyNames.ErrorText); } }
		/// <summary>
		/// Replaces the framework check with one that does not throw for a missing control. A
		/// not-found lookup returns false, and so does a null element or one whose Exists value is
		/// not a boolean. Only a boxed bool from the element decides the result: true gives true,
		/// while null or the string "true" gives false. The element is asked directly rather than
		/// going through GetProperty as the other wrappers do.
		/// </summary>
		public override bool Exists {
			get {
				IUITechnologyElement element = null;
				try {
					element = GetProperty(PropertyNames.UITechnologyElement) as IUITechnologyElement;
				} catch(UITestControlNotFoundException) { return false; }
				if(element != null) {
					object result = element.GetPropertyValue(PropertyNames.Exists);
					if(result is bool) return (bool)result;
				}
				return false;
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string Field { get { return (string)GetProperty(PropertyNames.Field); } set { SetProperty(PropertyNames.Field, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual bool FilterActive { get { return (bool)GetProperty(PropertyNames.FilterActive); } set { SetProperty(PropertyNames.FilterActive, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string FilterString { get { return (string)GetProperty(PropertyNames.FilterString); } set { SetProperty(PropertyNames.FilterString, value); } }
		/// <summary>
		/// FixedStyle travels as a string in both directions. The getter converts the provider's
		/// string with CodedUIUtils.ConvertFromString, and the setter converts with ConvertToString
		/// before SetProperty, so the provider never receives the enum itself.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual FixedStyle Fixed { get { return CodedUIUtils.ConvertFromString<FixedStyle>((string)GetProperty(PropertyNames.Fixed)); } set { SetProperty(PropertyNames.Fixed, CodedUIUtils.ConvertToString(value)); } }
		public virtual bool HasFocus { get { return (bool)GetProperty(PropertyNames.HasFocus); } set { SetProperty(PropertyNames.HasFocus, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual DXCell FocusedCell { set { SetProperty(PropertyNames.FocusedCell, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string FocusedCellAsString { set { SetProperty(PropertyNames.FocusedCellAsString, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string FocusedRowAsString { set { SetProperty(PropertyNames.FocusedRowAsString, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int GroupIndex { get { return (int)GetProperty(PropertyNames.GroupIndex); } set { SetProperty(PropertyNames.GroupIndex, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int Height { get { return (int)GetProperty(PropertyNames.Height); } set { SetProperty(PropertyNames.Height, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int HScrollBarValue { get { return (int)GetProperty(PropertyNames.HScrollBarValue); } set { SetProperty(PropertyNames.HScrollBarValue, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int Index { get { return (int)GetProperty(PropertyNames.Index); } set { SetProperty(PropertyNames.Index, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual bool IsFloating { get { return (bool)GetProperty(PropertyNames.IsFloating); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual bool IsTab { get { return (bool)GetProperty(PropertyNames.IsTab); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string[] ItemsText { get { return (string[])GetProperty(PropertyNames.ItemsText); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int Level { get { return (int)GetProperty(PropertyNames.Level); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string[] MRUItems { get { return (string[])GetProperty(PropertyNames.MRUItems); } set { SetProperty(PropertyNames.MRUItems, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string MRUItemsAsString { get { return (string)GetProperty(PropertyNames.MRUItemsAsString); } set { SetProperty(PropertyNames.MRUItemsAsString, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string OpenCustomFilterWindow { set { SetProperty(PropertyNames.OpenCustomFilterWindow, value); } }
		/// <summary>
		/// The getter unboxes the result as int before converting it to OrientationKind, while the
		/// setter hands over the enum value itself.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual OrientationKind Orientation { get { return (OrientationKind)(int)GetProperty(PropertyNames.Orientation); } set { SetProperty(PropertyNames.Orientation, value); } }
		/// <summary>
		/// Setter-only and not virtual. Assigning any string sends it under the PerformClick name,
		/// and the class has no way to read it back.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string PerformClick { set { SetProperty(PropertyNames.PerformClick, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string PerformDblClick { set { SetProperty(PropertyNames.PerformDblClick, value); } }
		public virtual bool ReadOnly { get { return (bool)GetProperty(PropertyNames.ReadOnly); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int RowHandle { get { return (int)GetProperty(PropertyNames.RowHandle); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual bool Selected { get { return (bool)GetProperty(PropertyNames.Selected); } set { SetProperty(PropertyNames.Selected, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int SelectedIndex { get { return (int)GetProperty(PropertyNames.SelectedIndex); } set { SetProperty(PropertyNames.SelectedIndex, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int[] SelectedIndices { get { return (int[])GetProperty(PropertyNames.SelectedIndices); } set { SetProperty(PropertyNames.SelectedIndices, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string SelectedIndicesAsString { get { return (string)GetProperty(PropertyNames.SelectedIndicesAsString); } set { SetProperty(PropertyNames.SelectedIndicesAsString, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string[] SelectedItems { get { return (string[])GetProperty(PropertyNames.SelectedItems); } set { SetProperty(PropertyNames.SelectedItems, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int SelectionLength { get { return (int)GetProperty(PropertyNames.SelectionLength); } set { SetProperty(PropertyNames.SelectionLength, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int SelectionStart { get { return (int)GetProperty(PropertyNames.SelectionStart); } set { SetProperty(PropertyNames.SelectionStart, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int SplitterPosition { get { return (int)GetProperty(PropertyNames.SplitterPosition); } set { SetProperty(PropertyNames.SplitterPosition, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string Text { get { return (string)GetProperty(PropertyNames.Text); } set { SetProperty(PropertyNames.Text, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string ToolTip { get { return (string)GetProperty(PropertyNames.ToolTip); } }
		/// <summary>
		/// Typed as object, so no cast is applied: the getter returns whatever the provider sends,
		/// null included, and never throws on type.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual object Value { get { return GetProperty(PropertyNames.Value); } set { SetProperty(PropertyNames.Value, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string ValueAsString { get { return (string)GetProperty(PropertyNames.ValueAsString); } set { SetProperty(PropertyNames.ValueAsString, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int ValueMinimum { get { return (int)GetProperty(PropertyNames.ValueMinimum); } set { SetProperty(PropertyNames.ValueMinimum, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int ValueMaximum { get { return (int)GetProperty(PropertyNames.ValueMaximum); } set { SetProperty(PropertyNames.ValueMaximum, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string ValueTypeName { set { SetProperty(PropertyNames.ValueTypeName, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual string ViewName { get { return (string)GetProperty(PropertyNames.ViewName); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int VisibleIndex { get { return (int)GetProperty(PropertyNames.VisibleIndex); } set { SetProperty(PropertyNames.VisibleIndex, value); } }
		public virtual bool Visible { get { return (bool)GetProperty(PropertyNames.Visible); } set { SetProperty(PropertyNames.Visible, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int VScrollBarValue { get { return (int)GetProperty(PropertyNames.VScrollBarValue); } set { SetProperty(PropertyNames.VScrollBarValue, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int Width { get { return (int)GetProperty(PropertyNames.Width); } set { SetProperty(PropertyNames.Width, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int NavigationPaneMaxVisibleGroups { get { return (int)GetProperty(PropertyNames.NavigationPaneMaxVisibleGroups); } set { SetProperty(PropertyNames.NavigationPaneMaxVisibleGroups, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int NodesCount { get { return (int)GetProperty(PropertyNames.NodesCount); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual bool Expanded { get { return (bool)GetProperty(PropertyNames.Expanded); } set { SetProperty(PropertyNames.Expanded, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int LeftMargin { get { return (int)GetProperty(PropertyNames.LeftMargin); } set { SetProperty(PropertyNames.LeftMargin, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int RightMargin { get { return (int)GetProperty(PropertyNames.RightMargin); } set { SetProperty(PropertyNames.RightMargin, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int TopMargin { get { return (int)GetProperty(PropertyNames.TopMargin); } set { SetProperty(PropertyNames.TopMargin, value); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual int BottomMargin { get { return (int)GetProperty(PropertyNames.BottomMargin); } set { SetProperty(PropertyNames.BottomMargin, value); } }
		/// <summary>
		/// Selects a range of text by running a method call rather than setting a property. It
		/// reads the window handle, has CodedUIUtils build the call description for a method named
		/// Select with the start and length, and runs it on the remote object that
		/// IpcConnectionHelper returns for that handle. The arguments go through unchanged; for
		/// example, (3, 4) asks for a selection starting at 3 with length 4.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void SelectText(int selectionStart, int selectionLength) {
			// The cast requires the provider to return a boxed IntPtr; a null or differently typed
			// value throws before anything is sent.
			IntPtr wnd = (IntPtr)GetProperty(PropertyNames.WindowHandle);
			var target = CodedUIUtils.GetMethodStringForHandleViaReflection("Select", new object[] { selectionStart, selectionLength }, false);
			IpcConnectionHelper.GetRemoteObject(wnd).RunMethod(wnd, target, true);
		}
		/// <summary>
		/// Prefers the ancestor recorded in the element's QueryId when that ancestor is a
		/// DevExpress element, and rebuilds a test control from it with its own container chain.
		/// Otherwise it falls back to the framework's GetParent. Either path can return null: the
		/// first when the rebuilt control is not a DXTestControl, the fallback when the framework
		/// parent is not one.
		/// </summary>
		public DXTestControl GetParentDXTestControl() {
			var tech = GetProperty(PropertyNames.UITechnologyElement) as DXTechnologyElement;
			if(tech != null && tech.QueryId.Ancestor is DXTechnologyElement) {
				return FromDXTechnologyElement(tech.QueryId.Ancestor as DXTechnologyElement) as DXTestControl;
			}
			return base.GetParent() as DXTestControl;
		}
		/// <summary>
		/// Converts each element with the given container and keeps only results of type T, in
		/// input order. A null or empty input gives an empty array, never null. Elements that
		/// convert to null or to another type are dropped; for example, three elements of which one
		/// yields a different control type give an array of two. A null container makes each
		/// element derive its own container.
		/// </summary>
		internal static T[] FromDXTechnologyElementsArray<T>(DXTechnologyElement[] elements, UITestControl container) where T : UITestControl {
			List<T> testControls = new List<T>();
			if(elements != null && elements.Length > 0) {
				foreach(var el in elements) {
					T testControl = FromDXTechnologyElement(el, container) as T;
					if(testControl != null) {
						testControls.Add(testControl);
					}
				}
			}
			return testControls.ToArray();
		}
		/// <summary>
		/// The generic overloads cast with as, so a type mismatch gives null rather than an
		/// exception.
		/// </summary>
		internal static T FromDXTechnologyElement<T>(DXTechnologyElement technologyElement) where T : UITestControl {
			return FromDXTechnologyElement(technologyElement) as T;
		}
		internal static T FromDXTechnologyElement<T>(DXTechnologyElement technologyElement, UITestControl container) where T : UITestControl {
			return FromDXTechnologyElement(technologyElement, container) as T;
		}
		/// <summary>
		/// Passing no container makes the next overload derive one from the element's ancestry.
		/// </summary>
		internal static UITestControl FromDXTechnologyElement(DXTechnologyElement technologyElement) {
			return FromDXTechnologyElement(technologyElement, null);
		}
		/// <summary>
		/// A null element yields null. A missing container is built by GetContainer before the
		/// framework factory runs, so the new control's search is scoped under that container. A
		/// container supplied by the caller is used as given.
		/// </summary>
		internal static UITestControl FromDXTechnologyElement(DXTechnologyElement technologyElement, UITestControl container) {
			if(technologyElement == null) return null;
			if(container == null) {
				container = GetContainer(technologyElement);
			}
			return FromTechnologyElement(technologyElement, container);
		}
		/// <summary>
		/// Builds the container by recursing up the QueryId ancestor chain. While the ancestor is a
		/// DXTechnologyElement, it is converted in turn, and that conversion finds its own
		/// container the same way. Once an ancestor is not a DevExpress element, the current
		/// element's TopLevelElement is used instead. For element C whose ancestor B is a
		/// DevExpress element, and whose own ancestor is not, C's container is B's control, and B's
		/// container is built from B's top-level element.
		/// </summary>
		private static UITestControl GetContainer(DXTechnologyElement technologyElement) {
			if(technologyElement == null) return null;
			if(technologyElement.QueryId.Ancestor is DXTechnologyElement) {
				return FromDXTechnologyElement(technologyElement.QueryId.Ancestor as DXTechnologyElement, null);
			}
			return FromTechnologyElement(technologyElement.TopLevelElement, null);
		}
		/// <summary>
		/// Cache for the framework's non-public static FromTechnologyElement method. It is filled
		/// on first use by the method below and shared by every caller afterwards.
		/// </summary>
		static MethodInfo fromTechnologyElementMethod = null;
		/// <summary>
		/// Builds the test control through UITestControl's internal factory, reached by reflection.
		/// It then copies the element's query onto the control so a later search can find it again.
		/// Returns null when the factory cannot be found or does not return a UITestControl.
		/// </summary>
		private static UITestControl FromTechnologyElement(IUITechnologyElement technologyElement, UITestControl containerElement) {
			if(fromTechnologyElementMethod == null) {
				// Only static non-public methods of UITestControl are scanned, matched by name and
				// a count of two parameters. If several match, the last in GetMethods order is
				// kept. When none matches, the field stays null, so the scan repeats on every
				// call.
				MethodInfo[] mi = typeof(UITestControl).GetMethods(BindingFlags.Static | BindingFlags.NonPublic);
				foreach(MethodInfo method in mi) {
					if(method.Name == "FromTechnologyElement" && method.GetParameters().Length == 2) {
						fromTechnologyElementMethod = method;
					}
				}
			}
			if(fromTechnologyElementMethod != null) {
				// The element and container are passed in the factory's parameter order. An
				// exception inside the factory surfaces wrapped in a TargetInvocationException, as
				// with any reflected Invoke.
				UITestControl uiObj = fromTechnologyElementMethod.Invoke(null, new object[] { technologyElement, containerElement }) as UITestControl;
				// A null QueryId skips copying, so the control keeps only what the factory set.
				if(uiObj != null && technologyElement.QueryId != null) {
					// Each query condition becomes a search property: EqualTo stays EqualTo, and
					// every other operator becomes Contains. Values go through an as string cast,
					// so a non-string value is added as null.
					if(technologyElement.QueryId.Condition != null && technologyElement.QueryId.Condition.Conditions != null) {
						foreach(PropertyCondition pc in technologyElement.QueryId.Condition.Conditions) {
							uiObj.SearchProperties.Add(pc.PropertyName, pc.Value as string, pc.PropertyOperator == PropertyConditionOperator.EqualTo ? PropertyExpressionOperator.EqualTo : PropertyExpressionOperator.Contains);
						}
					}
					// Search configurations are copied one by one onto the control's own
					// collection, after whatever the factory already set.
					if(technologyElement.QueryId.SearchConfigurations != null) {
						foreach(string conf in technologyElement.QueryId.SearchConfigurations) {
							uiObj.SearchConfigurations.Add(conf);
						}
					}
				}
				return uiObj;
			}
			return null;
		}
	}
}
