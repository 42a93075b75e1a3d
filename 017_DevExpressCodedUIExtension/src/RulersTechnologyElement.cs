/*
 * Declares three window-based elements: a horizontal ruler, a rich edit control and a vertical
 * ruler. Each differs from DXTechnologyElement only in the control type name it reports, so Coded
 * UI can tell them apart while all other behavior is inherited.
 */
using System;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class HorizontalRulerTechnologyElement : DXTechnologyElement {
		public HorizontalRulerTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.HorizontalRuler;
			}
		}
	}
	[System.Runtime.InteropServices.ComVisible(true)]
	public class RichEditTechnologyElement : DXTechnologyElement {
		public RichEditTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}
		/// <summary>
		/// Like the two rulers, the rich edit element overrides only the reported control type
		/// name.
		/// </summary>
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.RichEdit;
			}
		}
	}
	[System.Runtime.InteropServices.ComVisible(true)]
	public class VerticalRulerTechnologyElement : DXTechnologyElement {
		public VerticalRulerTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.VerticalRuler;
			}
		}
	}
}
