/*
 * Shared base for parts of a vertical grid or property grid, such as cells, header cells and band
 * edges. Each element is located by a VerticalGridElementInfo. The info comes either from a caller
 * or from a search name parsed by the abstract FillElementInfoFromName and SetElementType hooks.
 * Screen bounds come from a rectangle relative to the grid, which is fetched remotely and offset
 * by the grid's bounds. Live state is fetched through a cache that lasts about 50 ms.
 */
namespace DevExpress.CodedUIExtension {
	using System;
	using System.Drawing;
	using System.Runtime.InteropServices;
	using System.Threading;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using DevExpress.Utils.CodedUISupport;

	[ComVisible(true)]
	public abstract class VerticalGridElementBaseTechnologyElement : NotControlBasedTechnologyElement {
		protected VerticalGridTechnologyElement verticalGridInternal;
		/// <summary>
		/// This is a public field, not a property, so constructors can pass it by ref to the fill
		/// hooks.
		/// </summary>
		public VerticalGridElementInfo ElementInfo;
		private DateTime lastUpdateTime;
		private VerticalGridElementVariableInfo variableInfoInternal;
		public abstract void FillElementInfoFromName(string name, ref VerticalGridElementInfo elementInfo);
		public abstract void SetElementType(ref VerticalGridElementInfo elementInfo);
		public VerticalGridElementBaseTechnologyElement(VerticalGridTechnologyElement verticalGrid, VerticalGridElementInfo elementInfo) : base(verticalGrid) {
			verticalGridInternal = verticalGrid;
			ElementInfo = elementInfo;
		}
		public VerticalGridElementBaseTechnologyElement(PropertyGridTechnologyElement propertyGrid, VerticalGridElementInfo elementInfo) : base(propertyGrid) {
			verticalGridInternal = propertyGrid;
			ElementInfo = elementInfo;
		}
		/// <summary>
		/// The hooks are virtual calls made from a base constructor, so derived overrides run
		/// before any derived constructor body or field initializer.
		/// </summary>
		public VerticalGridElementBaseTechnologyElement(VerticalGridTechnologyElement verticalGrid, string name) : this(verticalGrid, new VerticalGridElementInfo()) {
			FillElementInfoFromName(name, ref ElementInfo);
			SetElementType(ref ElementInfo);
		}
		/// <summary>
		/// The new element shares its parent's grid and sets the parent at once, so Parent needs no
		/// lookup.
		/// </summary>
		public VerticalGridElementBaseTechnologyElement(VerticalGridElementBaseTechnologyElement parent, string name) : this(parent.VerticalGrid, new VerticalGridElementInfo()) {
			parentInternal = parent;
			FillElementInfoFromName(name, ref ElementInfo);
			SetElementType(ref ElementInfo);
		}
		public VerticalGridTechnologyElement VerticalGrid {
			get { return verticalGridInternal; }
		}
		protected override string GetName() {
			return nameInternal;
		}
		protected override string GetFriendlyName() {
			return Name;
		}
		public override UITechnologyElement Parent {
			get {
				// The parent is computed once on first read. wasParentAsked guards against
				// computing it again.
				if(!wasParentAsked)
					SetParentAndHierarchyLevel();
				return parentInternal;
			}
		}
		public override string ElementRectangleAsString {
			get {
				string rectangle = IpcConnectionHelper.GetRemoteObject(WindowHandle).VerticalGridMethods.GetVerticalGridElementRectangle(WindowHandle, ElementInfo);
				// A null rectangle is retried up to three more times, 20 ms apart, so four calls
				// in all and about 60 ms of waiting. If all fail, null is returned.
				for(int attempt = 0; attempt < 3 && rectangle == null; attempt++) {
					Thread.Sleep(20);
					rectangle = IpcConnectionHelper.GetRemoteObject(WindowHandle).VerticalGridMethods.GetVerticalGridElementRectangle(WindowHandle, ElementInfo);
				}
				return rectangle;
			}
		}
		/// <summary>
		/// The grid's bounds are used as the start. For a null rectangle they are returned
		/// unchanged. Otherwise, for a grid at (100,200) and a relative rectangle at (10,30) sized
		/// 80x20, the result is (110,230) sized 80x20.
		/// </summary>
		public override void GetBoundingRectangleFromRelativeRectangleAsString(string elementRectangleAsString, out int left, out int top, out int width, out int height) {
			VerticalGrid.GetBoundingRectangle(out left, out top, out width, out height);
			if(elementRectangleAsString == null)
				return;
			Rectangle relativeRectangle = CodedUIUtils.ConvertFromString<Rectangle>(elementRectangleAsString);
			left += relativeRectangle.Left;
			top += relativeRectangle.Top;
			width = relativeRectangle.Width;
			height = relativeRectangle.Height;
		}
		public VerticalGridElementVariableInfo VariableInfo {
			get {
				// The first read always fetches, because lastUpdateTime starts at the default
				// DateTime. Later reads fetch again once the snapshot is over 50 ms old, or when
				// the last fetch did not find the element.
				if((DateTime.Now - lastUpdateTime).TotalMilliseconds > 50 || !variableInfoInternal.IsElementFound) {
					lastUpdateTime = DateTime.Now;
					variableInfoInternal = IpcConnectionHelper.GetRemoteObject(WindowHandle).VerticalGridMethods.GetVerticalGridElementVariableInfo(WindowHandle, ElementInfo);
				}
				return variableInfoInternal;
			}
		}
		/// <summary>
		/// Subclasses call this on their Parent to choose between property grid and vertical grid
		/// names. It is true for a property grid element, or for an element whose type name is
		/// PropertyGridRow or PropertyGridHeaderCell.
		/// </summary>
		public static bool IsPropertyGridControlElement(UITechnologyElement element) {
			return element is PropertyGridTechnologyElement ||
				element.ControlTypeName == TestControlsHelper.DXControlTypes.PropertyGridRow ||
				element.ControlTypeName == TestControlsHelper.DXControlTypes.PropertyGridHeaderCell;
		}
	}
}
