/*
 * Presents a filter combo box to the Coded UI test framework as a checked combo box element,
 * adding no behavior of its own.
 */
using System;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Runtime.InteropServices;
using DevExpress.CodedUITest.Utils;

namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class FilterComboBoxTechnologyElement : CheckedComboBoxEditTechnologyElement {
		public FilterComboBoxTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }
	}
}
