/*
 * Sets a range track bar's minimum and maximum through one remote call that always receives both
 * ends. When only one end is given, the other is read back from the control and adjusted so that
 * the minimum never exceeds the maximum.
 */
namespace DevExpress.CodedUIExtension.PropertyProviders {
	using DevExpress.Utils.CodedUISupport;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	public class RangeTrackBarControlPropertyProvider {
		public static void SetPropertyValue(Microsoft.VisualStudio.TestTools.UITesting.UITestControl uiTestControl, string propertyName, object propertyValue) {
			if(propertyName == "ValueAsString") {
				// ValueAsString splits at the first space: "10 40" gives 10 and 40. In "10 40 50"
				// the maximum part is "40 50", which fails to parse, so nothing is set; a null
				// value or one without a space is ignored as well.
				if(propertyValue != null && propertyValue.ToString().Contains(" ")) {
					string valueAsString = propertyValue.ToString();
					string valueMinimum = valueAsString.Substring(0, valueAsString.IndexOf(" "));
					string valueMaximum = valueAsString.Substring(valueAsString.IndexOf(" ") + 1);
					int valueMinimumParsed, valueMaximumParsed;
					if(int.TryParse(valueMinimum, out valueMinimumParsed) && int.TryParse(valueMaximum, out valueMaximumParsed)) {
						IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).XtraEditorsMethods.SetRangeTrackBarControlValue(uiTestControl.WindowHandle, valueMinimumParsed, valueMaximumParsed);
					}
				}
				return;
			}
			if(propertyName == "ValueMinimum") {
				try {
					// The current maximum is read as text and parsed. If it is below the new
					// minimum it is raised to match: with maximum 30 and new minimum 50, the call
					// sends 50 and 50.
					int currentValueMaximum = int.Parse(IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).GetProperty(uiTestControl.WindowHandle, "Value.Maximum"));
					if(currentValueMaximum < (int)propertyValue)
						currentValueMaximum = (int)propertyValue;
					IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).XtraEditorsMethods.SetRangeTrackBarControlValue(uiTestControl.WindowHandle, (int)propertyValue, currentValueMaximum);
				}
				catch {
					// Any failure, whether a parse error, a value that is not a boxed int or a
					// remote error, is reported as a playback failure instead of being swallowed.
					throw new PlaybackFailureException();
				}
				return;
			}
			if(propertyName == "ValueMaximum") {
				try {
					// This mirrors ValueMinimum. With minimum 30 and new maximum 10, the minimum
					// is lowered and 10 and 10 is sent.
					int currentValueMinimum = int.Parse(IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).GetProperty(uiTestControl.WindowHandle, "Value.Minimum"));
					if(currentValueMinimum > (int)propertyValue)
						currentValueMinimum = (int)propertyValue;
					IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).XtraEditorsMethods.SetRangeTrackBarControlValue(uiTestControl.WindowHandle, currentValueMinimum, (int)propertyValue);
				}
				catch {
					throw new PlaybackFailureException();
				}
				return;
			}
		}
	}
}
