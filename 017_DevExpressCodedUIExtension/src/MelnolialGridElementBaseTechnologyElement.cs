namespace DevExpress.CodedUIExtension {
	using System;
	using System.Drawing;
	using System.Runtime.InteropServices;
	using System.Threading;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using DevExpress.Utils.CodedUISupport;

	[ComVisible(true)]
	public abstract class MelnolialGridElementBaseTechnologyElement : NotControlBasedTechnologyElement {
		protected MelnolialGridTechnologyElement melnolialGridInternal;
		public MelnolialGridElementInfo ElementInfo;
		private DateTime lastUpdateTime;
		private MelnolialGridElementVariableInfo variableInfoInternal;
		public abstract void FillElementInfoFromName(string name, ref MelnolialGridElementInfo elementInfo);
		public abstract void SetElementType(ref MelnolialGridElementInfo elementInfo);
		public MelnolialGridElementBaseTechnologyElement(MelnolialGridTechnologyElement melnolialGrid, MelnolialGridElementInfo elementInfo) : base(melnolialGrid) {
			melnolialGridInternal = melnolialGrid;
			ElementInfo = elementInfo;
		}
		public MelnolialGridElementBaseTechnologyElement(PropertyGridTechnologyElement propertyGrid, MelnolialGridElementInfo elementInfo) : base(propertyGrid) {
			melnolialGridInternal = propertyGrid;
			ElementInfo = elementInfo;
		}
		/// <summary>
		/// Element info is built empty and then filled from the name, so subclasses must parse
		/// every field their GetName writes.
		/// </summary>
		public MelnolialGridElementBaseTechnologyElement(MelnolialGridTechnologyElement melnolialGrid, string name) : this(melnolialGrid, new MelnolialGridElementInfo()) {
			FillElementInfoFromName(name, ref ElementInfo);
			SetElementType(ref ElementInfo);
		}
		/// <summary>
		/// The parent is set explicitly so these elements hang under the given row or header rather
		/// than the grid.
		/// </summary>
		public MelnolialGridElementBaseTechnologyElement(MelnolialGridElementBaseTechnologyElement parent, string name) : this(parent.MelnolialGrid, new MelnolialGridElementInfo()) {
			parentInternal = parent;
			FillElementInfoFromName(name, ref ElementInfo);
			SetElementType(ref ElementInfo);
		}
		public MelnolialGridTechnologyElement MelnolialGrid {
			get { return melnolialGridInternal; }
		}
		protected override string GetName() {
			return nameInternal;
		}
		protected override string GetFriendlyName() {
			return Name;
		}
		public override UITechnologyElement Parent {
			get {
				if(!wasParentAsked)
					SetParentAndHierarchyLevel();
				return parentInternal;
			}
		}
		/// <summary>
		/// The remote rectangle can be null while the grid is laying out; up to three retries 20 ms
		/// apart are made, and null may still be returned.
		/// </summary>
		public override string ElementRectangleAsString {
			get {
				string rectangle = IpcConnectionHelper.GetRemoteObject(WindowHandle).MelnolialGridMethods.GetMelnolialGridElementRectangle(WindowHandle, ElementInfo);
				for(int attempt = 0; attempt < 3 && rectangle == null; attempt++) {
					Thread.Sleep(20);
					rectangle = IpcConnectionHelper.GetRemoteObject(WindowHandle).MelnolialGridMethods.GetMelnolialGridElementRectangle(WindowHandle, ElementInfo);
				}
				return rectangle;
			}
		}
		/// <summary>
		/// The remote rectangle is relative to the grid; the grid's screen origin is added. With a
		/// null rectangle the grid's own bounds are returned.
		/// </summary>
		public override void GetBoundingRectangleFromRelativeRectangleAsString(string elementRectangleAsString, out int left, out int top, out int width, out int height) {
			MelnolialGrid.GetBoundingRectangle(out left, out top, out width, out height);
			if(elementRectangleAsString == null)
				return;
			Rectangle relativeRectangle = CodedUIUtils.ConvertFromString<Rectangle>(elementRectangleAsString);
			left += relativeRectangle.Left;
			top += relativeRectangle.Top;
			width = relativeRectangle.Width;
			height = relativeRectangle.Height;
		}
		public MelnolialGridElementVariableInfo VariableInfo {
			get {
				if((DateTime.Now - lastUpdateTime).TotalMilliseconds > 50 || !variableInfoInternal.IsElementFound) {
					lastUpdateTime = DateTime.Now;
					variableInfoInternal = IpcConnectionHelper.GetRemoteObject(WindowHandle).MelnolialGridMethods.GetMelnolialGridElementVariableInfo(WindowHandle, ElementInfo);
				}
				return variableInfoInternal;
			}
		}
		/// <summary>
		/// Checks the element's kind so child elements of property grids report PropertyGrid type
		/// and class names.
		/// </summary>
		public static bool IsPropertyGridControlElement(UITechnologyElement element) {
			return element is PropertyGridTechnologyElement ||
				element.ControlTypeName == TestControlsHelper.DXControlTypes.PropertyGridRow ||
				element.ControlTypeName == TestControlsHelper.DXControlTypes.PropertyGridHeaderCell;
		}
	}
}
