/*
 * Wraps one control of a DevExpress application in another process as a Coded UI technology
 * element, identified only by its window handle. Every property is read through the remote object
 * that IpcConnectionHelper returns for a handle, and most results are cached in fields on first
 * read. Name, Instance, Parent and HierarchyLevel depend on each other: building the name reads
 * the parent and level, and may fill the instance as a side effect. QueryId turns Name, ClassName
 * and HierarchyLevel into an AND condition, and equality and search matching compare elements
 * through those conditions and their parent chains.
 */
using DevExpress.CodedUIExtension.DXTestControls.v22_2;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITesting;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using AccessibleRole = System.Windows.Forms.AccessibleRole;

namespace DevExpress.CodedUIExtension
{
    /// <summary>
    /// Several methods below test the parent's or this object's runtime type, such as grid, pivot
    /// grid, tree list or filter control elements, to change how names, friendly names and parents
    /// are produced.
    /// </summary>
    [ComVisible(true)]
    public class DXTechnologyElement : UITechnologyElement
    {
        /// <summary>
        /// The only value passed in at construction; every remote call uses it both to pick the
        /// remote object and to name the target control.
        /// </summary>
        protected IntPtr windowHandleInternal;
        /// <summary>
        /// Built once on the first QueryId read, but its Ancestor is reassigned on every read.
        /// </summary>
        protected IQueryElement queryIdInternal;
        /// <summary>
        /// Null is a valid result for a top-level control, so wasParentAsked records that the
        /// lookup already ran.
        /// </summary>
        protected UITechnologyElement parentInternal;
        /// <summary>
        /// Null until computed by Instance, or set as a side effect of GetName or GetNameFromParent
        /// when they number a control among its siblings.
        /// </summary>
        protected int? instanceInternal = null;
        /// <summary>
        /// Falls back to ControlClassName on first read; because it is protected, code can assign
        /// it earlier so that ClassName reports a different value.
        /// </summary>
        protected string classNameInternal = null;
        string controlClassNameInternal = null;
        protected string friendlyNameInternal = null;
        protected string nameInternal = null;
        /// <summary>
        /// Only stored and returned through SwitchingElement; nothing in this class reads it.
        /// </summary>
        IUITechnologyElement switchingElement = null;
        /// <summary>
        /// Cached result of TopLevelElement; once set it is never recomputed.
        /// </summary>
        protected UITechnologyElement topLevelElementInternal = null;
        /// <summary>
        /// Written by the TopLevelElement setter and used only when the lookup yields no element.
        /// </summary>
        protected UITechnologyElement defaultTopLevelElement = null;
        /// <summary>
        /// Its HasValue also marks hasParentsWithEqualsSearchProperties as computed, because
        /// SetParentCount fills both.
        /// </summary>
        protected int? parentCountInternal = null;
        bool hasParentsWithEqualsSearchProperties = false;
        protected bool wasParentAsked = false;
        /// <summary>
        /// Returned by Text, Location, Size and the Value getter in place of a failed or null
        /// remote read.
        /// </summary>
        protected string errorMessage = "PropertyReadingError";
        protected int errorCode = -2;
        /// <summary>
        /// -1 means the level has not been read yet; SetParentAndHierarchyLevel overwrites it
        /// through its out parameter.
        /// </summary>
        protected int hierarchyLevelInternal = -1;

        /// <summary>
        /// Stores the handle only; nothing is read from the remote process until a property is
        /// accessed.
        /// </summary>
        public DXTechnologyElement(IntPtr windowHandle)
        {
            this.windowHandleInternal = windowHandle;
        }

        public override string TechnologyName
        {
            get
            {
                return "DevExpress.v22.2";
            }
        }

        public override UITechnologyManager TechnologyManager
        {
            get { return DXTechnologyManager.Instance; }
        }

        public override IntPtr WindowHandle
        {
            get { return windowHandleInternal; }
        }

        /// <summary>
        /// Reading the level also fills Parent, because both come from the same remote call.
        /// </summary>
        public virtual int HierarchyLevel
        {
            get
            {
                if (hierarchyLevelInternal == -1)
                    SetParentAndHierarchyLevel();
                return hierarchyLevelInternal;
            }
        }
        /// <summary>
        /// The instance is this control's position in the list of siblings that share its ClassName
        /// at the same HierarchyLevel. For example, if the remote side returns handles [h1, h2, h3]
        /// and this handle is h2, the instance is 1.
        /// </summary>
        public virtual int Instance
        {
            get
            {
                if (!instanceInternal.HasValue)
                {
                    // Reading Name first matters: GetName or GetNameFromParent may set
                    // instanceInternal while numbering duplicates, which is why the field is
                    // checked again next.
                    string friendlyName = this.Name;
                    if (!instanceInternal.HasValue)
                    {
                        IntPtr[] handles = IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetHandlesOfSiblingsWithSameClassName(this.WindowHandle, ClassName, HierarchyLevel);
                        for (int i = 0; i < handles.Length; i++)
                        {
                            if (handles[i] == WindowHandle)
                            {
                                instanceInternal = i;
                                break;
                            }
                        }
                        // A handle missing from the sibling list yields instance 0 rather than an
                        // error.
                        if (!instanceInternal.HasValue)
                            instanceInternal = 0;
                    }
                }
                return instanceInternal.Value;
            }
        }
        public override int ChildIndex
        {
            // This reads the instance through Instance, which computes it when Instance, Name or
            // GetNameFromParent has not already filled the field.
            get { return Instance; }
        }
        public override string ClassName
        {
            get
            {
                if (classNameInternal == null)
                {
                    classNameInternal = ControlClassName;
                }
                return classNameInternal;
            }
        }
        /// <summary>
        /// Cached after the first remote read, so a class name that changes later is not seen.
        /// </summary>
        public string ControlClassName
        {
            get
            {
                if (controlClassNameInternal == null)
                {
                    controlClassNameInternal = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetClassName(WindowHandle);
                }
                return controlClassNameInternal;
            }
        }
        public virtual string ControlName
        {
            get { return Name; }
        }
        /// <summary>
        /// Any exception from the remote call is turned into errorMessage, while a null text is
        /// passed through unchanged.
        /// </summary>
        public virtual string Text
        {
            get
            {
                try
                {
                    return IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetPropertyFast(windowHandleInternal, "Text");
                }
                catch
                {
                    return errorMessage;
                }
            }
        }
        /// <summary>
        /// Unlike Text, a null result also maps to errorMessage; Size below follows the same
        /// pattern.
        /// </summary>
        public virtual string Location
        {
            get
            {
                try
                {
                    string location = IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetPropertyFast(windowHandleInternal, "Location");
                    if (location != null)
                        return location;
                }
                catch { }
                return errorMessage;
            }
        }
        public virtual string Size
        {
            get
            {
                try
                {
                    string size = IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetPropertyFast(windowHandleInternal, "Size");
                    if (size != null)
                        return size;
                }
                catch { }
                return errorMessage;
            }
        }
        /// <summary>
        /// The base element always reports the Custom control type; GetNativeControlType and
        /// GetPropertyValue use this value.
        /// </summary>
        public override string ControlTypeName
        {
            get { return ControlType.Custom.Name; }
        }
        /// <summary>
        /// Sealed so the caching stays in one place: a null from GetFriendlyName falls back to
        /// Name, and the result is stored for later reads.
        /// </summary>
        public sealed override string FriendlyName
        {
            get
            {
                if (friendlyNameInternal == null)
                {
                    friendlyNameInternal = GetFriendlyName();
                    if (friendlyNameInternal == null)
                        friendlyNameInternal = Name;
                }
                return friendlyNameInternal;
            }
        }
        /// <summary>
        /// The checks run in order. Elements that are not control based use ClassName, and
        /// custom-links and tree-list-cell parents use Name. Under a grid or pivot grid, a name
        /// containing "[Row]" is cut to start there: for example, "gridControl1[Row]3" becomes
        /// "[Row]3". Otherwise a control whose remote Name property is empty is called by
        /// ClassName, and any other control by Name.
        /// </summary>
        protected virtual string GetFriendlyName()
        {
            if (this is NotControlBasedTechnologyElement)
                return ClassName;
            if (Parent is CustomLinksControlTechnologyElement)
                return Name;
            if (Parent is GridControlTechnologyElement || Parent is PivotGridControlTechnologyElement)
            {
                if (Name.Contains("[Row]"))
                    return Name.Substring(Name.IndexOf("[Row]"));
            }
            else if (Parent is TreeListCellTechnologyElement)
                return Name;
            string name = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "Name");
            if (name == null || name == string.Empty)
                return ClassName;
            return Name;
        }
        public override bool IsLeafNode { get { return false; } }
        public override bool IsPassword { get { return false; } }
        public override bool IsTreeSwitchingRequired { get { return false; } }
        /// <summary>
        /// Not cached; each read asks Utilities for the process of the window handle.
        /// </summary>
        public int ProcessId { get { return Utilities.GetProcessId(WindowHandle); } }
        public virtual bool Visible
        {
            get
            {
                // If the first read says false, a second read passes the Control type's full name
                // as an extra argument, and its result is returned instead.
                bool result = DevExpress.Utils.CodedUISupport.CodedUIUtils.ConvertFromString<bool>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "Visible"));
                if (!result)
                    return DevExpress.Utils.CodedUISupport.CodedUIUtils.ConvertFromString<bool>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "Visible", typeof(Control).FullName));
                return result;
            }
        }
        /// <summary>
        /// True when the control is hidden or its name, level or parent no longer match what was
        /// computed before.
        /// </summary>
        public virtual bool NeedToBeFoundAgain()
        {
            return !Visible || AreSearchPropertiesObsolete();
        }
        /// <summary>
        /// Snapshots the old level, parent and name, then recomputes them from the remote side. An
        /// element whose name was never computed returns false at once. Recomputing overwrites
        /// parentInternal and hierarchyLevelInternal but leaves nameInternal as it was.
        /// </summary>
        protected bool AreSearchPropertiesObsolete()
        {
            int oldHierarchyLevel = hierarchyLevelInternal;
            UITechnologyElement oldParent = parentInternal;
            string oldName = nameInternal;
            if (oldName == null)
                return false;
            SetParentAndHierarchyLevel();
            string newName = GetName();
            if (newName != oldName || HierarchyLevel != oldHierarchyLevel)
                return true;
            // Parents are compared by handle and name; if only one of the old and new parents is
            // null, the search properties count as changed.
            if (parentInternal != null && oldParent != null)
            {
                if (parentInternal.WindowHandle != oldParent.WindowHandle || parentInternal.Name != oldParent.Name)
                    return true;
            }
            else if (parentInternal != null || oldParent != null)
                return true;
            return false;
        }
        /// <summary>
        /// Container parents get the first say: grid, pivot grid, vertical grid and custom-links
        /// parents supply an active-editor name, which is used when it is not null. A
        /// tree-list-cell parent's answer is returned even when it is null, in which case Name
        /// recomputes on its next read. After that comes the remote Name property, then special
        /// popup buttons, then a name from the sibling index.
        /// </summary>
        protected virtual string GetName()
        {
            string name = null;
            if (Parent is GridControlTechnologyElement)
            {
                name = (Parent as GridControlTechnologyElement).GetActiveEditorName(this);
                if (name != null)
                    return name;
            }
            else if (Parent is PivotGridControlTechnologyElement)
            {
                name = (Parent as PivotGridControlTechnologyElement).GetActiveEditorName(this);
                if (name != null)
                    return name;
            }
            else if (Parent is TreeListCellTechnologyElement)
                return (Parent as TreeListCellTechnologyElement).GetActiveEditorName(this);
            else if (Parent is VerticalGridTechnologyElement)
            {
                name = (Parent as VerticalGridTechnologyElement).GetActiveEditorName(this);
                if (name != null)
                    return name;
            }
            if (Parent is FilterControlTechnologyElement)
            {
                // Both indexes are read from the parent's focus info with the integer arrays
                // passed exactly as shown.
                string nodeIndex = IpcConnectionHelper.GetRemoteObject(this.Parent.WindowHandle).GetProperty(this.Parent.WindowHandle, "FocusInfo.Node.Index", new int[] { 36, 20, 20 });
                string elementIndex = IpcConnectionHelper.GetRemoteObject(this.Parent.WindowHandle).GetProperty(this.Parent.WindowHandle, "FocusInfo.ElementIndex", new int[] { 36, 20 });
                // For example, parent name "filterControl1", class "TextEdit", node index "2" and
                // element index "1" give "filterControl1TextEditNode2Element1".
                name = this.Parent.Name + this.ClassName + "Node" + nodeIndex + "Element" + elementIndex;
                return name;
            }
            if (Parent is CustomLinksControlTechnologyElement)
            {
                name = (Parent as CustomLinksControlTechnologyElement).GetActiveEditorName(this);
                if (name != null)
                    return name;
            }
            name = IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetPropertyFast(windowHandleInternal, "Name");
            if (!string.IsNullOrEmpty(name))
            {
                if (Parent != null)
                {
                    // The false argument requests exact name matches, as the Contains flag does in
                    // GetChildren. Only handles with the same class name are then kept as
                    // duplicates.
                    var handles = IpcConnectionHelper.GetRemoteObject(Parent.WindowHandle).GetChildrenHandlesFromName(Parent.WindowHandle, name, false, HierarchyLevel);
                    var findedChilds = new List<IntPtr>();
                    foreach (var handle in handles)
                        if (IpcConnectionHelper.GetRemoteObject(handle).GetClassName(handle) == ClassName)
                            findedChilds.Add(handle);
                    // A suffix is added only when several siblings share both name and class. For
                    // example, with three matches and this control at position 2, "edit1" becomes
                    // "edit1[2]" and the instance becomes 2.
                    if (findedChilds.Count > 1)
                    {
                        for (int i = 0; i < findedChilds.Count; i++)
                            if (findedChilds[i] == this.WindowHandle)
                            {
                                name = name + "[" + i.ToString() + "]";
                                instanceInternal = i;
                            }
                    }
                }
                return name;
            }
            else if (Parent is PanelControlTechnologyElement && (Parent as DXTechnologyElement).Parent is PopupBaseFormTechnologyElement)
            {
                if (ClassName == "SimpleButton" || ClassName == "CalculatorButton")
                {
                    name = (Parent as DXTechnologyElement).Parent.Name + ClassName + Text;
                    return name;
                }
            }
            if (string.IsNullOrEmpty(name))
            {
                name = GetNameFromParent();
            }
            return name;
        }
        /// <summary>
        /// For example, with parent name "panel1", class "SimpleButton" and sibling position 1, the
        /// result is "panel1SimpleButton[1]". With no parent or an XtraForm parent it is
        /// "SimpleButton[1]". A handle missing from the list gets "Unknown" plus the class name and
        /// leaves the instance unset.
        /// </summary>
        protected string GetNameFromParent()
        {
            string name;
            IntPtr[] handles = IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetHandlesOfSiblingsWithSameClassName(this.WindowHandle, ClassName, HierarchyLevel);
            for (int i = 0; i < handles.Length; i++)
            {
                if (handles[i] == WindowHandle)
                {
                    if (Parent != null && !(Parent is XtraFormTechnologyElement))
                        name = Parent.Name + ClassName + "[" + i.ToString() + "]";
                    else name = ClassName + "[" + i.ToString() + "]";
                    instanceInternal = i;
                    return name;
                }
            }
            name = "Unknown" + ClassName;
            return name;
        }
        /// <summary>
        /// Sealed and cached; the first read runs GetName, which can also fill the instance.
        /// </summary>
        public sealed override string Name
        {
            get
            {
                if (nameInternal == null)
                {
                    nameInternal = GetName();
                }
                return nameInternal;
            }
        }
        public override object NativeElement
        {
            get
            {
                return WindowHandle;
            }
        }
        /// <summary>
        /// The getter hides failures behind errorMessage, but the setter lets remote exceptions
        /// propagate.
        /// </summary>
        public override string Value
        {
            get
            {
                try
                {
                    return IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetPropertyFast(windowHandleInternal, "Value");
                }
                catch
                {
                    return errorMessage;
                }
            }
            set
            {
                IpcConnectionHelper.GetRemoteObject(windowHandleInternal).SetProperty(windowHandleInternal, "Value", value);
            }
        }
        /// <summary>
        /// Same remote read as Value but with no catch, so exceptions and a null result reach the
        /// caller unchanged.
        /// </summary>
        public virtual string ValueAsString
        {
            get { return IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetPropertyFast(windowHandleInternal, "Value"); }
        }
        public override IUITechnologyElement SwitchingElement
        {
            get
            {
                return switchingElement;
            }
            set
            {
                switchingElement = value;
            }
        }
        /// <summary>
        /// Walks DX parents to the topmost DX element and asks Utilities for the top-level window
        /// of its handle. If that element is itself top-level, it is used when it is an XtraForm,
        /// and the MSAA desktop element otherwise. If it is not top-level, the MSAA plugin resolves
        /// the top-level handle, except under a custom popup bar. A null result falls back to the
        /// value set through the setter, then to the desktop.
        /// </summary>
        public override UITechnologyElement TopLevelElement
        {
            get
            {
                if (topLevelElementInternal == null)
                {
                    var parent = GetTopParent(this);
                    IntPtr topLevelHandle = Utilities.GetTopLevelControlHandle(parent.WindowHandle);
                    if (topLevelHandle == parent.WindowHandle)
                    {
                        if (parent is XtraFormTechnologyElement)
                            topLevelElementInternal = parent;
                        else
                            topLevelElementInternal = GetMsaaDesktopElement();
                    }
                    else if(! (parent is CustomPopupBarControlTechnologyElement))
                    {
                        topLevelElementInternal = (UITechnologyElement)DXTechnologyManager.MsaaTestPluginInstance.GetElementFromWindowHandle(topLevelHandle);
                    }
                    if (topLevelElementInternal == null)
                    {
                        if (defaultTopLevelElement != null)
                            topLevelElementInternal = defaultTopLevelElement;
                        else
                            topLevelElementInternal = GetMsaaDesktopElement();
                    }
                }
                // Reading QueryId here exercises the chosen element's query; any exception is only
                // traced, and the element is still returned.
                try
                {
                    if (topLevelElementInternal != null)
                    {
                        QueryElement query = topLevelElementInternal.QueryId as QueryElement;
                    }
                }
                catch(Exception e)
                {
                    Trace.WriteLine(string.Format("QueryId property of \"{0}\" UITechnologyElement throw exception: {1}", topLevelElementInternal.FriendlyName, e.Message));
                }
                return topLevelElementInternal;
            }
            // Sets only the fallback; once topLevelElementInternal is cached, the value set here
            // no longer has any effect.
            set
            {
                defaultTopLevelElement = value;
            }
        }

        /// <summary>
        /// Asks the MSAA plugin for the desktop window and, when its class name equals the literal
        /// checked, swaps in the query condition that DesktopTechnologyElement builds.
        /// </summary>
        private UITechnologyElement GetMsaaDesktopElement()
        {
            UITechnologyElement element = (UITechnologyElement)DXTechnologyManager.MsaaTestPluginInstance.GetElementFromWindowHandle(Utilities.GetDesktopWindow());
            if (element.ClassName == "#32769")
            {
                element.QueryId.Condition = new DesktopTechnologyElement(element).QueryId.Condition;
            }
            return element;
        }
        /// <summary>
        /// Recurses through DXParent, so the walk stops at the first parent that is not a DX
        /// element or at a control with no parent.
        /// </summary>
        public DXTechnologyElement GetTopParent(DXTechnologyElement element)
        {
            if (element.DXParent != null)
                return GetTopParent(element.DXParent);
            return element;
        }
        /// <summary>
        /// Only the ControlType kind is answered; every other kind gets null.
        /// </summary>
        public override object GetNativeControlType(NativeControlTypeKind nativeControlTypeKind)
        {
            if (nativeControlTypeKind == NativeControlTypeKind.ControlType)
                return ControlTypeName;
            return null;
        }
        public override bool GetRightToLeftProperty(RightToLeftKind rightToLeftKind)
        {
            return false;
        }
        /// <summary>
        /// Bounds come straight from the window handle, in screen coordinates that
        /// GetRelativePointFromScreenPoint subtracts.
        /// </summary>
        public override void GetBoundingRectangle(out int left, out int top, out int width, out int height)
        {
            Utilities.GetWindowBounds(WindowHandle, out left, out top, out width, out height);
        }
        public override AccessibleStates GetRequestedState(AccessibleStates requestedState)
        {
            return AccessibleStates.Default;
        }
        public virtual bool Exists
        {
            get
            {
                return Utilities.IsElementAlive(this);
            }
        }
        public virtual bool Enabled
        {
            get
            {
                return DevExpress.Utils.CodedUISupport.CodedUIUtils.ConvertFromString<bool>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "Enabled"));
            }
        }
        /// <summary>
        /// Reads the nested editor path with GetProperty rather than GetPropertyFast. A control
        /// without that path returns null, which is reported as NotSupportedException.
        /// </summary>
        public bool ReadOnly
        {
            get
            {
                string result = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "Properties.ReadOnly");
                if (result != null)
                    return DevExpress.Utils.CodedUISupport.CodedUIUtils.ConvertFromString<bool>(result);
                throw new NotSupportedException();
            }
        }
        /// <summary>
        /// Null both for elements that are not control based and when the remote side has no
        /// appearance to return.
        /// </summary>
        public virtual AppearanceObject Appearance
        {
            get
            {
                if (this is NotControlBasedTechnologyElement)
                    return null;
                var appearance = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetAppearanceObject(WindowHandle);
                if (appearance != null)
                    return new AppearanceObject(appearance);
                else
                    return null;
            }
        }
        /// <summary>
        /// Throws NotSupportedException both for elements that are not control based and when the
        /// remote tooltip is null.
        /// </summary>
        public string ToolTip
        {
            get
            {
                if (!(this is NotControlBasedTechnologyElement))
                {
                    string toolTip = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "ToolTip");
                    if (toolTip != null)
                        return toolTip;
                }
                throw new NotSupportedException();
            }
        }
        public virtual bool Focused
        {
            get { return DevExpress.Utils.CodedUISupport.CodedUIUtils.ConvertFromString<bool>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "Focused")); }
        }
        /// <summary>
        /// Uses the WinForms ContainsFocus property, so it is true when focus is on this control or
        /// on one of its child controls, unlike Focused.
        /// </summary>
        public virtual bool HasFocus
        {
            get { return DevExpress.Utils.CodedUISupport.CodedUIUtils.ConvertFromString<bool>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "ContainsFocus")); }
        }
        /// <summary>
        /// Maps Coded UI property names to the members above; "EditorTypeName" returns the control
        /// type name. Unknown names throw NotSupportedException, and ReadOnly and ToolTip can throw
        /// it too.
        /// </summary>
        public override object GetPropertyValue(string propertyName)
        {
            switch (propertyName)
            {
                case "Name":
                    return Name;
                case "EditorTypeName":
                    return ControlTypeName;
                case "ControlType":
                    return ControlType.GetControlType(ControlTypeName);
                case "ClassName":
                    return ClassName;
                case "ControlClassName":
                    return ControlClassName;
                case "Location":
                    return Location;
                case "Size":
                    return Size;
                case "Parent":
                    return Parent;
                case "Instance":
                    return Instance;
                case "Exists":
                    return Exists;
                case "Enabled":
                    return Enabled;
                case "ReadOnly":
                    return ReadOnly;
                case "Visible":
                    return Visible;
                case "Appearance":
                    return Appearance;
                case "ToolTip":
                    return ToolTip;
                case "HasFocus":
                    return HasFocus;
                default:
                    throw new NotSupportedException();
            }
        }
        public override IQueryElement QueryId
        {
            get
            {
                if (queryIdInternal == null)
                {
                    queryIdInternal = GetQueryId();
                }
                // Reassigned on every read so that the ancestor follows the current Parent, for
                // example after AreSearchPropertiesObsolete has refetched it; a parent with null
                // conditions is only traced.
                queryIdInternal.Ancestor = Parent;
                if (queryIdInternal.Ancestor != null && queryIdInternal.Ancestor.QueryId.Condition.Conditions == null)
                    Trace.WriteLine("this.queryIdInternal.Ancestor.QueryId.Condition.Conditions is null");
                return queryIdInternal;
            }
        }
        /// <summary>
        /// Each search property becomes one condition of an AND query. Window class names starting
        /// with "WindowsForms10.Window" become a Contains match on that prefix, so the rest of the
        /// generated class name is ignored. Names made of "Control_" followed by a GUID become a
        /// Contains match on "Control_".
        /// </summary>
        protected IQueryElement GetQueryId()
        {
            IQueryElement queryId = new QueryElement();
            queryId.Condition = new AndCondition();

            Dictionary<string, string> properties = GetSearchProperties();

            List<PropertyCondition> propertyConditions = new List<PropertyCondition>();

            foreach (string propertyName in properties.Keys)
            {
                if (propertyName == UITestControl.PropertyNames.ClassName && properties[propertyName].StartsWith("WindowsForms10.Window"))
                    propertyConditions.Add(new PropertyCondition(propertyName, "WindowsForms10.Window", PropertyConditionOperator.Contains));
                else if (propertyName == UITestControl.PropertyNames.Name && properties[propertyName].StartsWith("Control_") && properties[propertyName].Length > "Control_".Length && Utilities.IsGuid(properties[propertyName].Substring("Control_".Length)))
                    propertyConditions.Add(new PropertyCondition(propertyName, "Control_", PropertyConditionOperator.Contains));
                else
                    propertyConditions.Add(new PropertyCondition(propertyName, properties[propertyName]));
            }
            queryId.Condition.Conditions = propertyConditions.ToArray();

            // When this query matches the parent's own query, DisambiguateChild is added so a
            // search can tell the child from its parent.
            if (DXParent != null && CompareQueryId(new SearchProperties(queryId.Condition as AndCondition), new SearchProperties(DXParent.QueryId.Condition as AndCondition)))
                queryId.SearchConfigurations = new string[] { SearchConfiguration.DisambiguateChild };

            return queryId;
        }
        /// <summary>
        /// Name and ClassName are added only when non-empty, and HierarchyLevel only when above 1.
        /// For example, a level-3 control gets "3", while a level-1 control has no level condition.
        /// </summary>
        private Dictionary<string, string> GetSearchProperties()
        {
            Dictionary<string, string> properties = new Dictionary<string, string>();
            if (!string.IsNullOrEmpty(Name))
                properties.Add(UITestControl.PropertyNames.Name, Name);
            if (!string.IsNullOrEmpty(ClassName))
                properties.Add(UITestControl.PropertyNames.ClassName, ClassName);
            if (HierarchyLevel > 1)
                properties.Add("HierarchyLevel", DevExpress.Utils.CodedUISupport.CodedUIUtils.ConvertToString(HierarchyLevel));
            return properties;
        }
        /// <summary>
        /// Counts the DX ancestors above this element; the chain stops at the first parent that is
        /// not a DX element.
        /// </summary>
        public int ParentCount
        {
            get
            {
                if (!parentCountInternal.HasValue)
                    SetParentCount();
                return parentCountInternal.Value;
            }
        }
        public bool HasParentsWithEqualsSearchProperties
        {
            get
            {
                if (!parentCountInternal.HasValue)
                    SetParentCount();
                return hasParentsWithEqualsSearchProperties;
            }
        }
        /// <summary>
        /// Builds the chain from this element up through DXParent and checks each adjacent pair. A
        /// pair counts when the class names match and either both names are empty or the names are
        /// equal. For example, in [button, panelA, panelB] where both panels are "PanelControl"
        /// with empty names, the flag becomes true and the count is 2.
        /// </summary>
        protected void SetParentCount()
        {
            List<DXTechnologyElement> tempParents = new List<DXTechnologyElement>();
            tempParents.Add(this);
            while (true)
            {
                if (tempParents[tempParents.Count - 1].DXParent == null)
                    break;
                tempParents.Add(tempParents[tempParents.Count - 1].DXParent);
            }
            for (int i = 1; i < tempParents.Count; i++)
                if (tempParents[i].ClassName == tempParents[i - 1].ClassName)
                    if (string.IsNullOrEmpty(tempParents[i - 1].Name) && string.IsNullOrEmpty(tempParents[i].Name) || tempParents[i].Name == tempParents[i - 1].Name)
                    {
                        hasParentsWithEqualsSearchProperties = true;
                        break;
                    }
            parentCountInternal = tempParents.Count - 1;
        }
        /// <summary>
        /// Left empty; the property getters fetch and cache their values on demand instead.
        /// </summary>
        public override void CacheProperties()
        {
        }

        /// <summary>
        /// Anything that is not an IUITechnologyElement becomes null and compares as not equal.
        /// </summary>
        public override bool Equals(object obj)
        {
            return Equals(obj as IUITechnologyElement);
        }
        /// <summary>
        /// After the reference check, equality needs the same window handle and a query match
        /// through CompareQueryId. Parents are then compared recursively, and two null parents
        /// count as equal.
        /// </summary>
        public override bool Equals(IUITechnologyElement element)
        {
            DXTechnologyElement second = element as DXTechnologyElement;
            bool result = false;
            if (second != null)
            {
                if (this == element)
                    return true;
                result = WindowHandle == second.WindowHandle && CompareQueryId(second.QueryId.Condition as AndCondition);
                if (result)
                {
                    if (Parent != null)
                        return second.Parent != null && Parent.Equals(second.Parent);
                    else if (second.Parent != null)
                        return false;
                }
            }
            return result;
        }
        /// <summary>
        /// Hashes Name, falling back to ClassName and then to the runtime type name when the
        /// earlier values are null.
        /// </summary>
        public override int GetHashCode()
        {
            if (Name == null)
            {
                if (ClassName != null)
                    return ClassName.GetHashCode();
                return GetType().Name.GetHashCode();
            }
            return Name.GetHashCode();
        }
        public override string ToString()
        {
            return Name;
        }
        /// <summary>
        /// This element offers no clickable point; this method and the scrolling and
        /// programmatic-action members below throw NotSupportedException.
        /// </summary>
        public override void GetClickablePoint(out int pointX, out int pointY)
        {
            throw new NotSupportedException();
        }
        public override bool InitializeProgrammaticScroll()
        {
            return false;
        }
        public override void ScrollProgrammatically(ScrollDirection scrollDirection, ScrollAmount scrollAmount)
        {
            throw new NotSupportedException();
        }
        public override int GetScrolledPercentage(ScrollDirection scrollDirection, IUITechnologyElement scrollElement)
        {
            throw new NotSupportedException();
        }
        public override void EnsureVisibleByScrolling(int pointX, int pointY, ref int outpointX, ref int outpointY)
        {
            throw new NotSupportedException();
        }
        public override string GetQueryIdForRelatedElement(UITestElementKind relatedElement, object additionalInfo, out int maxDepth)
        {
            throw new NotSupportedException();
        }
        public override void InvokeProgrammaticAction(ProgrammaticActionOption programmaticActionOption)
        {
            throw new NotSupportedException();
        }
        /// <summary>
        /// Runs Focus() inside the remote process, passing the third argument as shown.
        /// </summary>
        public override void SetFocus()
        {
            IpcConnectionHelper.GetRemoteObject(WindowHandle).RunMethod(WindowHandle, "Focus()", true);
        }
        /// <summary>
        /// Waits a fixed 150 milliseconds without checking any state of the control.
        /// </summary>
        public override void WaitForReady()
        {
            System.Threading.Thread.Sleep(150);
        }
        public virtual IUITechnologyElement GetNextSibling()
        {

            return null;
        }
        /// <summary>
        /// One remote call returns the parent handle and, through the out parameter, the hierarchy
        /// level. A tree list parent is replaced by the parent of its active editor, and a layout
        /// control by the control's own parent. wasParentAsked is set even when no parent is found.
        /// </summary>
        protected virtual void SetParentAndHierarchyLevel()
        {
            IntPtr handle = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetParentHandle(WindowHandle, out hierarchyLevelInternal);
            if (handle != IntPtr.Zero)
            {
                parentInternal = UIElementFactory.GetUIElement(handle);
                if (parentInternal is TreeListTechnologyElement)
                {
                    parentInternal = (parentInternal as TreeListTechnologyElement).GetActiveEditorParent(this);
                }
                else if (parentInternal is LayoutControlTechnologyElement)
                {
                    parentInternal = (parentInternal as LayoutControlTechnologyElement).GetControlParent(this);
                }

            }
            wasParentAsked = true;
        }
        public virtual UITechnologyElement Parent
        {
            get
            {
                // wasParentAsked keeps a missing parent from being requested again on every read.
                if (parentInternal == null && !wasParentAsked)
                    SetParentAndHierarchyLevel();
                return parentInternal;
            }
        }
        /// <summary>
        /// Null when the parent is not a DX element, for example an MSAA element.
        /// </summary>
        internal virtual DXTechnologyElement DXParent
        {
            get { return Parent as DXTechnologyElement; }
        }
        /// <summary>
        /// Tries three searches in turn, each run only when the previous one found nothing: by
        /// name, by class name, then every child at the level when a level is given. A level of
        /// "any" becomes int.MaxValue, and zero handles are skipped.
        /// </summary>
        public virtual UITechnologyElement[] GetChildren(SearchProperties searchProperties)
        {
            List<UITechnologyElement> children = new List<UITechnologyElement>();
            int hierarchyLevel = searchProperties.HierarchyLevel.Value == "any" ? int.MaxValue : searchProperties.HierarchyLevel.ValueAsInt;
            var handles = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetChildrenHandlesFromName(WindowHandle, searchProperties.Name.Value, searchProperties.Name.Contains, hierarchyLevel);
            foreach (IntPtr handle in handles)
                if (handle != IntPtr.Zero)
                    children.Add((UITechnologyElement)UIElementFactory.GetUIElement(handle));
            if (children.Count == 0)
            {
                handles = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetChildrenHandlesFromClassName(WindowHandle, searchProperties.ClassName.Value, searchProperties.ClassName.Contains, hierarchyLevel);
                foreach (IntPtr handle in handles)
                    if (handle != IntPtr.Zero)
                        children.Add((UITechnologyElement)UIElementFactory.GetUIElement(handle));
            }
            if (children.Count == 0 && searchProperties.HierarchyLevel.Value != null)
            {
                handles = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetAllChildrenHandles(WindowHandle, hierarchyLevel);
                foreach (IntPtr handle in handles)
                    if (handle != IntPtr.Zero)
                        children.Add((UITechnologyElement)UIElementFactory.GetUIElement(handle));
            }
            return children.ToArray();
        }
        /// <summary>
        /// Visible is read for each child, which costs a further remote call per handle; hidden
        /// children are left out.
        /// </summary>
        public virtual DXTechnologyElement[] GetClosestDXChildren()
        {
            List<DXTechnologyElement> children = new List<DXTechnologyElement>();
            var handles = IpcConnectionHelper.GetRemoteObject(this.windowHandleInternal).GetClosestDXChildrenHandles(this.windowHandleInternal);
            foreach (IntPtr handle in handles)
                if (handle != IntPtr.Zero)
                {
                    var child = UIElementFactory.GetUIElement(handle);
                    if (child.Visible)
                        children.Add(child);
                }
            return children.ToArray();
        }
        /// <summary>
        /// The base element does no hit testing and returns itself for any point.
        /// </summary>
        public virtual IUITechnologyElement GetChildFromPoint(int pointX, int pointY)
        {
            return this;
        }
        /// <summary>
        /// Converts screen coordinates to element-relative ones by subtracting the bounds' origin.
        /// For example, screen point (150, 90) with left 100 and top 40 becomes (50, 50).
        /// </summary>
        public virtual void GetRelativePointFromScreenPoint(ref int pointX, ref int pointY)
        {
            int left, top, width, height;
            GetBoundingRectangle(out left, out top, out width, out height);
            pointX -= left;
            pointY -= top;
        }
        /// <summary>
        /// The base version throws NotSupportedException, which CompareQueryId(SearchProperties)
        /// catches before falling back to its own comparison.
        /// </summary>
        public virtual bool CompareChildQueryId(DXTechnologyElement child, SearchProperties childSearchProperties, SearchProperties otherSearchProperties)
        {
            throw new NotSupportedException();
        }
        /// <summary>
        /// Each criterion is checked only when the other side supplies a value. Class names may
        /// match through a base class, and instance and parent count are compared with this
        /// element's live values. For example, if the other side gives only a class name, only the
        /// class is compared.
        /// </summary>
        public virtual bool CompareQueryId(SearchProperties thisSearchProperties, SearchProperties otherSearchProperties)
        {
            bool result = true;
            if (otherSearchProperties.ClassName.Value != null)
                result = ClassNames.CompareClassNameOrBaseClassName(thisSearchProperties.ClassName, otherSearchProperties.ClassName);
            if (result && otherSearchProperties.Name.Value != null)
                result = otherSearchProperties.Name.Compare(thisSearchProperties.Name);
            if (result && otherSearchProperties.Instance.Value != null)
                result = otherSearchProperties.Instance.ValueAsInt == this.Instance;
            if (result && otherSearchProperties.ParentsCount.Value != null)
                result = otherSearchProperties.ParentsCount.ValueAsInt == ParentCount;

            return result;
        }
        /// <summary>
        /// The DX parent gets the first chance to compare a child; only if it throws
        /// NotSupportedException is the plain comparison used. A query without an AND condition
        /// never matches.
        /// </summary>
        public virtual bool CompareQueryId(SearchProperties searchProperties)
        {
            AndCondition condition = QueryId.Condition as AndCondition;
            if (condition == null)
                return false;
            SearchProperties thisSearchProperties = new SearchProperties(condition);
            if (DXParent != null)
                try
                {
                    return DXParent.CompareChildQueryId(this, thisSearchProperties, searchProperties);
                }
                catch (NotSupportedException) { }
            return CompareQueryId(thisSearchProperties, searchProperties);
        }
        /// <summary>
        /// A null or non-AND condition never matches; otherwise it is wrapped in SearchProperties
        /// and compared by the overload above.
        /// </summary>
        public virtual bool CompareQueryId(AndCondition condition)
        {
            if (condition == null)
                return false;
            SearchProperties searchProperties = new SearchProperties(condition);
            return CompareQueryId(searchProperties);
        }
    }
}
