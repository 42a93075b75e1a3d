/*
 * Represents one element of a tree list filter panel: the active, close, customize or MRU button,
 * or the filter text. The element kind is held as a class name string in filterPanelElementType.
 * That string is either taken from the search name or derived from ElementInfo.ElementType, and
 * SetElementType maps it back to the matching enum value. Whichever constructor is used, the
 * parent is a filter panel element. Properties come from VariableInfo, and the checked state is
 * exposed only for the active button.
 */
using System;
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Windows.Forms;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public class TreeListFilterPanelElementTechnologyElement : TreeListElementBaseTechnologyElement {
        /// <summary>
        /// One of the five filter panel class names, or null until known; ClassName fills it
        /// lazily.
        /// </summary>
        protected string filterPanelElementType;
        /// <summary>
        /// Builds the filter panel parent from new info carrying only its element type.
        /// </summary>
        public TreeListFilterPanelElementTechnologyElement(TreeListTechnologyElement treeList, TreeListElementInfo elementInfo)
            : base(treeList, elementInfo) {
            TreeListElementInfo info = new TreeListElementInfo();
            info.ElementType = TreeListElements.TreeListFilterPanelElement;
            parentInternal = new TreeListFilterPanelTechnologyElement(treeList, info);
        }
        public TreeListFilterPanelElementTechnologyElement(TreeListFilterPanelTechnologyElement parent, string name)
            : base(parent, name) { }
        /// <summary>
        /// Stores the search name as the element kind; for example,
        /// "TreeListFilterPanelCloseButton" later makes SetElementType choose
        /// TreeListFilterPanelCloseButton.
        /// </summary>
        public override void FillElementInfoFromName(string name, ref TreeListElementInfo elementInfo) {
            this.filterPanelElementType = name;
        }
        /// <summary>
        /// Relies on ClassName, so the element kind must already be stored or derivable from
        /// ElementInfo; a class name outside the five cases leaves ElementType unchanged.
        /// </summary>
        public override void SetElementType(ref TreeListElementInfo elementInfo) {
            switch (this.ClassName) {
                case "TreeListFilterPanelActiveButton": elementInfo.ElementType = TreeListElements.TreeListFilterPanelActiveButton; break;
                case "TreeListFilterPanelCloseButton": elementInfo.ElementType = TreeListElements.TreeListFilterPanelCloseButton; break;
                case "TreeListFilterPanelCustomizeButton": elementInfo.ElementType = TreeListElements.TreeListFilterPanelCustomizeButton; break;
                case "TreeListFilterPanelMRUButton": elementInfo.ElementType = TreeListElements.TreeListFilterPanelMRUButton; break;
                case "TreeListFilterPanelText": elementInfo.ElementType = TreeListElements.TreeListFilterPanelText; break;
            }
        }
        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.TreeListElement; }
        }
        protected override string GetName() {
            return ClassName;
        }
        protected override string GetFriendlyName() {
            return Name;
        }
        public string FilterString { get { return VariableInfo.FilterString; } }
        public bool Checked { get { return VariableInfo.Checked; } }
        /// <summary>
        /// Maps the boolean Checked onto CheckState, so Indeterminate never results.
        /// </summary>
        public CheckState CheckState { get { return Checked ? CheckState.Checked : CheckState.Unchecked; } }
        public override string ClassName {
            get {
                // Derives the name once and caches it; an element type outside the five cases
                // leaves it null, and the derivation runs again on the next call.
                if(filterPanelElementType == null) {
                    switch(this.ElementInfo.ElementType) {
                        case TreeListElements.TreeListFilterPanelActiveButton: filterPanelElementType = "TreeListFilterPanelActiveButton"; break;
                        case TreeListElements.TreeListFilterPanelCloseButton: filterPanelElementType = "TreeListFilterPanelCloseButton"; break;
                        case TreeListElements.TreeListFilterPanelCustomizeButton: filterPanelElementType = "TreeListFilterPanelCustomizeButton"; break;
                        case TreeListElements.TreeListFilterPanelMRUButton: filterPanelElementType = "TreeListFilterPanelMRUButton"; break;
                        case TreeListElements.TreeListFilterPanelText: filterPanelElementType = "TreeListFilterPanelText"; break;
                    }
                }
                return filterPanelElementType;
            }
        }
        public override object GetPropertyValue(string propertyName) {
            switch(propertyName) {
                case "FilterString": return this.FilterString;
                // For any element other than the active button, Checked and CheckState break out
                // of the switch and reach the NotSupportedException below.
                case "Checked": if(this.ElementInfo.ElementType == TreeListElements.TreeListFilterPanelActiveButton) return this.Checked; break;
                case "CheckState": if(this.ElementInfo.ElementType == TreeListElements.TreeListFilterPanelActiveButton) return this.CheckState; break;
                default: return base.GetPropertyValue(propertyName);
            }
            throw new NotSupportedException();
        }
    }
}
