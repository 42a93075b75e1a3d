/*
 * Extends the track bar element for a range track bar, whose value has a minimum and a maximum
 * rather than a single number. Both ends are read remotely as Value.Minimum and Value.Maximum. The
 * single Value and ValueAsString properties are refused by name in GetPropertyValue with
 * NotSupportedException.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class RangeTrackBarControlTechnologyElement : TrackBarControlTechnologyElement {
        public RangeTrackBarControlTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.RangeTrackBar;
            }
        }
        public virtual int ValueMaximum {
            get {
                string maximumString = IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetProperty(windowHandleInternal, "Value.Maximum");
                int maximum = 0;
                // TryParse leaves maximum at 0 when the reply is null or not numeric, so 0 also
                // stands for an unreadable value.
                Int32.TryParse(maximumString, out maximum);
                return maximum;
            }
        }
        public virtual int ValueMinimum {
            get {
                string minimumString = IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetProperty(windowHandleInternal, "Value.Minimum");
                int minimum = 0;
                // Uses the same fallback to 0 as ValueMaximum.
                Int32.TryParse(minimumString, out minimum);
                return minimum;
            }
        }
        public override object GetPropertyValue(string propertyName) {
            switch (propertyName) {
                // A range exposes no single value through this lookup; callers ask for
                // ValueMinimum and ValueMaximum instead.
                case "Value":
                case "ValueAsString":
                    throw new NotSupportedException();
                case "ValueMaximum":
                    return this.ValueMaximum;
                case "ValueMinimum":
                    return this.ValueMinimum;
                default:
                    return base.GetPropertyValue(propertyName);
            }
        }
    }
}
