/*
 * Coded UI elements for editor controls: the buttons inside a button editor, the button editor
 * itself and a calculator editor. A button element is identified only by its index.
 * ButtonEditTechnologyElement gets that index either by parsing it from a searched name or from a
 * remote hit-test at a point. The calculator editor normalizes its displayed text through a
 * decimal round-trip.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension
{
    [ComVisible(true)]
    public class ButtonEditButtonTechnologyElement : NotControlBasedTechnologyElement {
		public ButtonEditButtonTechnologyElement(DXTechnologyElement parent, int childIndex):base(parent)
        {
            // The index drives the name. A parent named buttonEdit1 with index 2 yields
            // buttonEdit1Button[2], the same shape that the parent's GetChildren parses back.
            instanceInternal = childIndex;
        }
        public override string ControlTypeName
        {
            get { return TestControlsHelper.DXControlTypes.Button; }
        }
        public override string ClassName
        {
            get { return "EditorButton"; }
        }
        protected override string GetName()
        {
            return Parent.Name + "Button[" + instanceInternal.ToString() + "]";
        }
        protected override string GetFriendlyName()
        {
            // The friendly name joins the class name and ChildIndex, e.g. EditorButton0 for index
            // 0.
            return ClassName + ChildIndex;
        }
        public override string ElementRectangleAsString
        {
            get 
            {
                return IpcConnectionHelper.GetRemoteObject(windowHandleInternal).XtraEditorsMethods.GetButtonEditButtonRectangle(windowHandleInternal, ChildIndex);
            }
        }
		/// <summary>
		/// Exposes the index as an Index property; other property names go to the base.
		/// </summary>
		public override object GetPropertyValue(string propertyName) {
			if (propertyName == "Index") {
				return ChildIndex;
			}
			return base.GetPropertyValue(propertyName);
		}
	}

	[ComVisible(true)]
	public class ButtonEditTechnologyElement : TextEditTechnologyElement {
		public ButtonEditTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			List<UITechnologyElement> list = new List<UITechnologyElement>();
			// A button is created only when the name contains both brackets and the class is
			// EditorButton. The text between the brackets must parse as an integer, e.g.
			// buttonEdit1Button[2] gives index 2; otherwise nothing is added and the base search
			// runs.
			if (searchProperties.Name.Value != null && searchProperties.Name.Value.Contains("[") && searchProperties.Name.Value.Contains("]")) {
				if (searchProperties.ClassName.Value == "EditorButton") {
					string index = Utilities.GetStringBetweenTwoSubstrings(searchProperties.Name.Value, "[", "]");
					int ind;
					if (Int32.TryParse(index, out ind)) {
						list.Add(new ButtonEditButtonTechnologyElement(this, ind));
					}
				}
			}
			if (list.Count == 0) {
				return base.GetChildren(searchProperties);
			}
			return list.ToArray();
		}
		public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
			GetRelativePointFromScreenPoint(ref pointX, ref pointY);
			int index = IpcConnectionHelper.GetRemoteObject(WindowHandle).XtraEditorsMethods.GetButtonEditButtonIndex(WindowHandle, pointX, pointY);
			// A negative index from the remote side means no button is under the point, so the
			// editor itself is returned.
			if (index >= 0) {
				return new ButtonEditButtonTechnologyElement(this, index);
			}
			return this;
		}
	}
    [ComVisible(true)]
	public class CalcEditTechnologyElement : PopupBaseEditTechnologyElement {
		public CalcEditTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}
		public string ValueFromText {
			get {
				string text = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "Text");
				// Null or empty text is returned as is; other text is parsed as a decimal and
				// converted back, so the result follows CodedUIUtils formatting.
				if (text != null && text != string.Empty) {
					decimal val = CodedUIUtils.ConvertFromString<decimal>(text);
					text = CodedUIUtils.ConvertToString(val);
				}
				return text;
			}
		}
	}
}
