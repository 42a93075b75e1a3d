/*
 * Marks a property grid as a vertical grid with its own control type name. All element lookup and
 * behaviour come from the vertical grid base class.
 */
namespace DevExpress.CodedUIExtension {
	using System;
	using System.Runtime.InteropServices;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using DevExpress.Utils.CodedUISupport;
	using System.Windows.Forms;

	[ComVisible(true)]
	public class PropertyGridTechnologyElement : VerticalGridTechnologyElement {
		public PropertyGridTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}
		/// <summary>
		/// This type name lets tests tell a property grid from a plain vertical grid.
		/// </summary>
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.PropertyGrid; }
		}
	}
}
