/*
 * Applies list box selection requests from Coded UI playback. A requested set of indices, given
 * either as a space-separated string or as an int array, is compared with the control's current
 * selection. Only when the two differ is the selection rebuilt in the remote control: it is
 * cleared, each index is added, and then Changed() is run. Selecting items by text is passed
 * straight to a single remote call. Every remote call goes through the IPC object fetched for the
 * control's window handle.
 */
namespace DevExpress.CodedUIExtension.PropertyProviders {
	using DevExpress.CodedUIExtension.DXTestControls.v22_2;
	using System.Collections.Generic;
	using System.Linq;
	public class BaseListBoxControlPropertyProvider {
		public static void SetPropertyValue(Microsoft.VisualStudio.TestTools.UITesting.UITestControl uiTestControl, BaseListBoxControlTechnologyElement technologyElement, string propertyName, object propertyValue) {
			// An empty string gives an empty list, which clears the selection. A non-empty string
			// that cannot be parsed gives null, and the selection is left untouched.
			if(propertyName == "SelectedIndicesAsString") {
				string propertyValueAsString = propertyValue.ToString();
				List<int> indicesParsed = new List<int>();
				if (propertyValueAsString != string.Empty) {
					indicesParsed = GetIndicesListFromString(propertyValueAsString);
					if (indicesParsed == null)
						return;
				}				
				// The current selection is copied into a new list, so the comparison's in-place
				// sort never reorders the element's own collection.
				List<int> currentSelectedIndices = new List<int>(technologyElement.SelectedIndices);
				DoSelection(uiTestControl.WindowHandle, indicesParsed, currentSelectedIndices);
				return;
			}
			if(propertyName == "SelectedIndices") {
				// A value that is not an int[] matches no branch and is silently ignored; the same
				// holds for a non-string[] value given for SelectedItems.
				if(propertyValue is int[]) {
					List<int> currentSelectedIndices = new List<int>(technologyElement.SelectedIndices);
					List<int> indicesParsed = new List<int>((int[])propertyValue);
					DoSelection(uiTestControl.WindowHandle, indicesParsed, currentSelectedIndices);
					return;
				}
			}
			if(propertyName == "SelectedItems") {
				if(propertyValue is string[]) {
					IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).XtraEditorsMethods.SetListBoxSelectedItems(uiTestControl.WindowHandle, (string[])propertyValue);
					return;
				}
			}

		}
		public static void DoSelection(nint windowHandle, List<int> selectedIndices, List<int> currentSelectedIndices) {
			// Remote work is skipped entirely when both sets hold the same indices in any order.
			if(AreListsEquals(selectedIndices, currentSelectedIndices))
				return;
			// The selection is cleared first, so the result is exactly the requested indices
			// rather than those indices added to the old ones.
			IpcConnectionHelper.GetRemoteObject(windowHandle).RunMethod(windowHandle, $"SelectedIndices.indices.Clear()", new int[] { 20, 36, 20 }, true);
			foreach(int itemIndex in selectedIndices)
				IpcConnectionHelper.GetRemoteObject(windowHandle).RunMethod(windowHandle, "SelectedIndices.indices.Add(" + itemIndex + "|null)", new int[] { 20, 36, 20 }, true);
			IpcConnectionHelper.GetRemoteObject(windowHandle).RunMethod(windowHandle, "SelectedIndices.Changed()", new int[] { 20, 36 }, true);
		}
		/// <summary>
		/// Compares the two lists as multisets. When the counts match, both lists are sorted in
		/// place, so the caller's lists are reordered, and then compared element by element; for
		/// example [3,1] equals [1,3], but [1,1] does not equal [1,3]. Lists with different counts
		/// return false without being sorted.
		/// </summary>
		public static bool AreListsEquals(List<int> firstList, List<int> secondList) {
			if(firstList.Count == secondList.Count) {
				firstList.Sort();
				secondList.Sort();
				for(int i = 0; i < firstList.Count; i++) {
					if(firstList[i] != secondList[i])
						return false;
				}
				return true;
			}
			return false;
		}
		/// <summary>
		/// Parses "2 0 5" into [2,0,5] and ignores repeated spaces. It returns null if any token is
		/// not an integer, as in "1 x", or if there are no tokens at all.
		/// </summary>
		public static List<int> GetIndicesListFromString(string stringValue) {
			string[] valuesAsString = stringValue.Split(new string[] { " " }, System.StringSplitOptions.RemoveEmptyEntries);
			List<int> indices = new List<int>();
			foreach(string indexAsString in valuesAsString) {
				int currentParsedValue;
				if(int.TryParse(indexAsString, out currentParsedValue)) {
					indices.Add(currentParsedValue);
				}
				else {
					return null;
				}
			}
			if(indices.Count != 0)
				return indices;
			else {
				return null;
			}
		}
	}
}
