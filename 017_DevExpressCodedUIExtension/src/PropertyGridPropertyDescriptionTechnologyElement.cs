/*
 * Exposes the description panel of a property grid as an element that coded UI tests can find and
 * read. The constructor asks the remote process for the owning grid's handle and resolves it to a
 * grid element, and the PropertyGrid getter resolves it again if that failed. Text, ParentCategory
 * and DisplayedProperty all read one snapshot of remote state, which VariableInfo caches for about
 * 50 ms.
 */
namespace DevExpress.CodedUIExtension {
	using System;
	using System.Runtime.InteropServices;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using DevExpress.Utils.CodedUISupport;
	using System.Windows.Forms;

	[ComVisible(true)]
	public class PropertyGridPropertyDescriptionTechnologyElement : DXTechnologyElement{
		protected PropertyGridTechnologyElement propertyGridControlInternal;
		private DateTime lastUpdateTime = new DateTime();
		private PropertyDescriptionVariableInfo variableInfoInternal;
		public PropertyGridPropertyDescriptionTechnologyElement(IntPtr windowHandle) : base(windowHandle) {
			// The remote property comes back as a string, and int.Parse turns it into the handle,
			// so a non-numeric reply throws FormatException. The as cast leaves the field null if
			// the handle does not resolve to a property grid element.
			IntPtr propertyPropertyGridHandle = new IntPtr(int.Parse(IpcConnectionHelper.GetRemoteObject(windowHandle).GetProperty(windowHandle, "PropertyGrid.Handle")));
			propertyGridControlInternal = UIElementFactory.GetUIElement(propertyPropertyGridHandle) as PropertyGridTechnologyElement;
			classNameInternal = "PropertyDescriptionControl";
		}
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.PropertyDescriptionControl; }
		}
		/// <summary>
		/// The name comes from the owning grid's name, so a grid named "grid1" gives
		/// "grid1PropertyDescriptionControl".
		/// </summary>
		protected override string GetName() {
			return PropertyGrid.Name + "PropertyDescriptionControl";
		}
		public override string ClassName {
			get { return "PropertyDescriptionControl"; }
		}
		public override string Text {
			get { return VariableInfo.Description; }
		}
		public string ParentCategory {
			// Adds a fixed suffix, so a category "Appearance" is reported as "AppearanceCategory".
			get { return VariableInfo.ParentCategory + "Category"; }
		}
		public string DisplayedProperty {
			get { return VariableInfo.DisplayedProperty; }
		}
		public virtual PropertyGridTechnologyElement PropertyGrid {
			get {
				// The grid is resolved lazily when the constructor's lookup gave null. A null
				// result is not cached, so the remote query repeats on every read until it
				// succeeds.
				if(propertyGridControlInternal != null) return propertyGridControlInternal;
				IntPtr propertyPropertyGridHandle = new IntPtr(int.Parse(IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetProperty(windowHandleInternal, "PropertyGrid.Handle")));
				propertyGridControlInternal = UIElementFactory.GetUIElement(propertyPropertyGridHandle) as PropertyGridTechnologyElement;
				return propertyGridControlInternal;
			}
		}
		/// <summary>
		/// Maps the search property "ParentName" to ParentCategory. Names this class does not
		/// handle go to the base class.
		/// </summary>
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case "Text":
					return Text;
				case "ParentName":
					return ParentCategory;
				case "DisplayedProperty":
					return DisplayedProperty;
				default:
					return base.GetPropertyValue(propertyName);
			}
		}
		public PropertyDescriptionVariableInfo VariableInfo {
			get {
				// The first read always fetches, because lastUpdateTime starts at the default
				// DateTime and the || skips the IsElementFound check. Later reads fetch again once
				// the snapshot is over 50 ms old, or at once if the last fetch did not find the
				// element.
				if((DateTime.Now - lastUpdateTime).TotalMilliseconds > 50 || !variableInfoInternal.IsElementFound) {
					lastUpdateTime = DateTime.Now;
					variableInfoInternal = IpcConnectionHelper.GetRemoteObject(WindowHandle).VerticalGridMethods.GetPropertyDescriptionVariableInfo(WindowHandle);
				}
				return variableInfoInternal;
			}
		}
	}
}
