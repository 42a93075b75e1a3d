/*
 * Tells the Coded UI playback engine which properties DX controls expose, and routes reads and
 * writes of those properties. A static, case-insensitive table of property descriptors is built
 * once, when the class is first used. That table answers every name-listing and descriptor lookup,
 * whichever control is asked about. Reads go through the control's DXTechnologyElement, which is
 * found again first when the remote side reports an empty name and the element says it needs
 * re-finding. Writes are handed to a separate setter manager. Other overrides map a control type
 * to its specialized test class, and map the checked and unchecked states of check buttons and
 * check boxes onto the Checked property.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.CodedUIExtension.DXTestControls.v22_2;
using DXTestControlsLib = DevExpress.CodedUIExtension.DXTestControls.v22_2.DXTestControl;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    /// <summary>
    /// Property provider for controls whose technology name matches the string that
    /// DXTechnologyManager reports as its TechnologyName; every method below reads only the shared
    /// static table or the control passed in.
    /// </summary>
    public class DXPropertyProvider : UITestPropertyProvider {
        public DXPropertyProvider() : base() { }

        /// <summary>
        /// Claims a control at support level 200 only when its technology name equals the string
        /// below, ignoring case, and loads the DevExpress assemblies before answering. Any other
        /// technology gets 0, which signals no support. For example, "devexpress.V22.2" still
        /// matches because the comparison is ordinal and ignores case.
        /// </summary>
        public override int GetControlSupportLevel(UITestControl uiTestControl) {
            if(string.Equals(uiTestControl.TechnologyName, "DevExpress.v22.2", StringComparison.OrdinalIgnoreCase)) {
                Utilities.LoadDevExpressAssemblies();
                return 200;
            } else
                return 0;
        }

        /// <summary>
        /// Built once by the static field initializer and shared by all instances; the name lookups
        /// in GetPropertyDescriptor rely on the case-insensitive comparer it is created with.
        /// </summary>
        static Dictionary<string, UITestPropertyDescriptor> propertiesMap = InitializePropertiesMap();

        /// <summary>
        /// Declares each property the playback engine may query, with its value type and access
        /// flags. Keys compare with OrdinalIgnoreCase, so "text" and "Text" reach the same entry.
        /// Dictionary.Add throws on a duplicate key, so adding a name twice, even one differing
        /// only in case, makes the static initializer fail and with it every use of the type.
        /// </summary>
        private static Dictionary<string, UITestPropertyDescriptor> InitializePropertiesMap() {
            var propertyMap = new Dictionary<string, UITestPropertyDescriptor>(StringComparer.OrdinalIgnoreCase);

            // Read-only entries may be read and used in search conditions, but carry no Writable
            // flag.
            var attrsReadOnly = UITestPropertyAttributes.Readable | UITestPropertyAttributes.Searchable;
            // Despite its name, this set adds Writable to the read-only flags; every entry from
            // here through ParentCount uses it.
            var attrsIsQueryable = attrsReadOnly | UITestPropertyAttributes.Writable;

            //here we will provide descriptors for all expected properties to inform the playback engine about property availiablity
            propertyMap.Add(DXTestControlsLib.PropertyNames.Text, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            // The value, its range bounds and the selection start and length are declared as
            // String rather than int, so a maintainer changing a declared type here must keep it
            // in step with what the element returns for that name.
            propertyMap.Add(DXTestControlsLib.PropertyNames.ValueAsString, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.ValueMaximum, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.ValueMinimum, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.SelectionStart, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.SelectionLength, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.AutoSearchText, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            // Check and selection flags are bool, while the check state and the selected or
            // checked index and item lists are carried as strings.
            propertyMap.Add(DXTestControlsLib.PropertyNames.Checked, new UITestPropertyDescriptor(typeof(bool), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.CheckStateAsString, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.Selected, new UITestPropertyDescriptor(typeof(bool), attrsIsQueryable));
            // SelectedIndex, StateImageIndex and the scroll and splitter positions below are
            // declared as int.
            propertyMap.Add(DXTestControlsLib.PropertyNames.SelectedIndex, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.SelectedIndicesAsString, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.SelectedItemsAsString, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.CheckedIndicesAsString, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.CheckedItemsAsString, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.StateImageIndex, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.Expanded, new UITestPropertyDescriptor(typeof(bool), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.SplitterPosition, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.HScrollBarValue, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.VScrollBarValue, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.FilterString, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.ParentName, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.DockStyle, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.IsTab, new UITestPropertyDescriptor(typeof(bool), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.Tabbed, new UITestPropertyDescriptor(typeof(bool), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.IsFloating, new UITestPropertyDescriptor(typeof(bool), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.Orientation, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.ParentBandName, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.RowIndex, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.ColumnIndex, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.VisibleIndex, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.GroupIndex, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.SortIndex, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.SortOrder, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.BandName, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.ColumnName, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.RowHandle, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.ViewName, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.NodesCount, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.ItemCount, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.SubItemCount, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.Field, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.Width, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.Height, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.FieldWidth, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.Area, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.Level, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.AccessKey, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.Index, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.PopupSizeAsString, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.ErrorText, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.ToolTip, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.ControlName, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            // Location and Size are declared as String rather than as Point or Size values.
            propertyMap.Add(DXTestControlsLib.PropertyNames.Location, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.Size, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.NavigationPaneMaxVisibleGroups, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.ActiveChildName, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.LeftMargin, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.RightMargin, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.TopMargin, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.BottomMargin, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.RowName, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.RecordIndex, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.CellIndex, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.Style, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.ChildrenCount, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.DisplayedProperty, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.Fixed, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.RecordWidth, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.RowHeaderWidth, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.RecordsInterval, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.RowHeight, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.CellWidth, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.CellLengths, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.HeaderCellLengths, new UITestPropertyDescriptor(typeof(String), attrsIsQueryable));
            // Instance is the one key taken from the Coded UI base property names instead of the
            // DX list; it is declared as a writable int like the DX index properties.
            propertyMap.Add(UITestControl.PropertyNames.Instance, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));
            propertyMap.Add(DXTestControlsLib.PropertyNames.ParentCount, new UITestPropertyDescriptor(typeof(int), attrsIsQueryable));

            //other addition
            propertyMap.Add("Visible", new UITestPropertyDescriptor(typeof(bool), attrsReadOnly));
            // Together with Visible above, the entries from here to the end of the table use the
            // read-only flags, so they are readable and searchable but not writable.
            propertyMap.Add("Exists", new UITestPropertyDescriptor(typeof(bool), attrsReadOnly));
            propertyMap.Add("Enabled", new UITestPropertyDescriptor(typeof(bool), attrsReadOnly));
            propertyMap.Add(DXTestControlsLib.PropertyNames.ReadOnly, new UITestPropertyDescriptor(typeof(bool), attrsReadOnly));
            // Row, column and tab page counts are exposed for reading only, and are typed int.
            propertyMap.Add(DXTestControlsLib.PropertyNames.RowCount, new UITestPropertyDescriptor(typeof(int), attrsReadOnly));
            propertyMap.Add(DXTestControlsLib.PropertyNames.ColumnCount, new UITestPropertyDescriptor(typeof(int), attrsReadOnly));
            // The tag is exposed only in string form and only for reading.
            propertyMap.Add(DXTestControlsLib.PropertyNames.TagAsString, new UITestPropertyDescriptor(typeof(String), attrsReadOnly));
            propertyMap.Add(DXTestControlsLib.PropertyNames.TabPageCount, new UITestPropertyDescriptor(typeof(int), attrsReadOnly));
            // The finished map is the only instance ever stored in propertiesMap; nothing below
            // adds to it or removes from it.
            return propertyMap;
        }

        /// <summary>
        /// Returns the same key collection whatever control is passed; Dictionary.Keys is a live
        /// view over the shared table rather than a copy.
        /// </summary>
        public override ICollection<String> GetPropertyNames(UITestControl uiTestControl) {
            return propertiesMap.Keys;
        }

        /// <summary>
        /// A name missing from the table yields null rather than an exception; the lookup ignores
        /// case through the dictionary's comparer, so "checked" finds the Checked descriptor.
        /// </summary>
        public override UITestPropertyDescriptor GetPropertyDescriptor(UITestControl uiTestControl, String propertyName) {
            if(propertiesMap.ContainsKey(propertyName))
                return propertiesMap[propertyName];
            else return null;
        }

        /// <summary>
        /// Reads go to the control's technology element. When the remote object reports a null or
        /// empty Name for the element's window handle, and the element also says it needs to be
        /// found again, the control is searched for afresh and its element is fetched again, so the
        /// value comes from the current window. An element that isn't a DXTechnologyElement, or a
        /// re-fetch that yields none, ends in NotSupportedException.
        /// </summary>
        public override object GetPropertyValue(UITestControl uiTestControl, String propertyName) {
            var uiTechnologyElement = uiTestControl.GetProperty(UITestControl.PropertyNames.UITechnologyElement) as UITechnologyElement;
            if(uiTechnologyElement is DXTechnologyElement) {
                var uiElement = uiTechnologyElement as DXTechnologyElement;
                // Name is read through the remote object bound to the element's window handle;
                // only an empty result starts the re-find check below, so a named element is read
                // directly.
                if(String.IsNullOrEmpty(IpcConnectionHelper.GetRemoteObject(uiElement.WindowHandle).GetPropertyFast(uiElement.WindowHandle, UITestControl.PropertyNames.Name))) {
                    if(uiElement.NeedToBeFoundAgain()) {
                        // Find re-runs the search for this control. Its UITechnologyElement is
                        // then read again, and the as-cast gives null if the new element belongs
                        // to another technology.
                        uiTestControl.Find();
                        uiElement = uiTestControl.GetProperty(UITestControl.PropertyNames.UITechnologyElement) as DXTechnologyElement;
                    }
                }
                if(uiElement != null) {
                    // The element resolves the property name itself; this method passes its result
                    // back unconverted.
                    return uiElement.GetPropertyValue(propertyName);
                }
            }
            throw new NotSupportedException();
        }

        /// <summary>
        /// Writes are delegated entirely to SetPropertyValueManager, which receives the control,
        /// name and value unchanged.
        /// </summary>
        public override void SetPropertyValue(UITestControl uiTestControl, String propertyName, object propertyValue) {
            PropertyProviders.SetPropertyValueManager.SetPropertyValue(uiTestControl, propertyName, propertyValue);
        }

        /// <summary>
        /// Maps the string form of the control's type to a test-control class through
        /// TestControlsHelper, so the specialized class depends only on the control type name.
        /// </summary>
        public override Type GetSpecializedClass(UITestControl uiTestControl) {
            return TestControlsHelper.GetTestControlTypeFromControlTypeName(uiTestControl.ControlType.ToString());

        }

        /// <summary>
        /// Supplies no predefined search properties for any specialized class.
        /// </summary>
        public override String[] GetPredefinedSearchProperties(Type specializedClassType) {
            return null;
        }

        /// <summary>
        /// An action's Comment, when present, is used as the property name recorded for that
        /// action; otherwise ValueAsString is used. For example, an action whose Comment is
        /// "Checked" maps to the Checked property, while one with a null Comment maps to
        /// ValueAsString.
        /// </summary>
        public override string GetPropertyForAction(UITestControl uiTestControl, UITestAction action) {
            if(action.Comment != null)
                return action.Comment;
            else return "ValueAsString";
        }

        /// <summary>
        /// Only check buttons and check boxes map states. Checked gives the pair (Checked, true),
        /// Unchecked gives (Checked, false), and any other state on those controls gives two empty
        /// arrays. For every other control type the result is null while stateValues is still an
        /// empty array.
        /// </summary>
        public override string[] GetPropertyForControlState(UITestControl uiTestControl, ControlStates uiState, out bool[] stateValues) {
            List<string> properties = new List<string>();
            List<bool> iStateValues = new List<bool>();

            if(uiTestControl.ControlType.Name == TestControlsHelper.DXControlTypes.CheckButton ||
                uiTestControl.ControlType.Name == TestControlsHelper.DXControlTypes.CheckBox) {
                if(uiState == ControlStates.Checked) {
                    properties.Add(DXTestControlsLib.PropertyNames.Checked);
                    iStateValues.Add(true);
                }
                if(uiState == ControlStates.Unchecked) {
                    properties.Add(DXTestControlsLib.PropertyNames.Checked);
                    iStateValues.Add(false);
                }
            } else {
                // The out parameter must be assigned on every return path, and here it is always
                // empty.
                stateValues = iStateValues.ToArray();
                return null;
            }
            stateValues = iStateValues.ToArray();
            return properties.ToArray();
        }

        /// <summary>
        /// Points the engine at the DX PropertyNames class as the holder of the property-name
        /// constants used as keys in the table above.
        /// </summary>
        public override Type GetPropertyNamesClassType(UITestControl uiTestControl){
            return typeof(DXTestControlsLib.PropertyNames); 
        }
    }
}
