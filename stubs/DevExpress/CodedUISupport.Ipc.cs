// Stand-in for DevExpress 22.2's Coded UI support: the IPC connection (IpcConnectionHelper) through which
// a Coded UI extension reaches the controls of the program under test. Here the program under test is the
// process the extension runs in: GetRemoteObject serves the windows of this process, and each call finds
// the control behind the window handle (Control.FromHandle) and reads, sets or runs its members by
// reflection, so a property read gives the control's own value. The groups of methods for the inner
// elements of particular controls (grid cells, tree list nodes, bar links, ribbon items, dock panels ...)
// find no such element: they answer "none" (no element, an empty list, a zero handle) and change nothing.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Runtime.Remoting;
using System.Windows.Forms;

namespace DevExpress.Utils.CodedUISupport
{
    public class IpcConnectionHelper : MarshalByRefObject
    {
        const BindingFlags DefaultFlags = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;
        static readonly IpcConnectionHelper local = new IpcConnectionHelper();

        /// <summary>The connection to the process that owns the window.</summary>
        /// <exception cref="RemotingException">The window belongs to no control of this process.</exception>
        public static IpcConnectionHelper GetRemoteObject(IntPtr windowHandle)
        {
            // Control.FromHandle finds only windows made by a Control in this process, so a window
            // of another process fails here with a RemotingException, where DevExpress would reach
            // that process over IPC.
            if (Control.FromHandle(windowHandle) == null)
                throw new RemotingException(string.Format(CultureInfo.InvariantCulture, "No Coded UI support serves window 0x{0:X}.", windowHandle.ToInt64()));
            // Every accepted window gets the same local instance, not a remoting proxy. All
            // windows therefore share one set of method-group objects, and every call runs in this
            // process.
            return local;
        }

        public BarsMethods BarsMethods { get; } = new BarsMethods();
        public GridMethods GridMethods { get; } = new GridMethods();
        public VerticalGridMethods VerticalGridMethods { get; } = new VerticalGridMethods();
        public NavBarMethods NavBarMethods { get; } = new NavBarMethods();
        public PivotGridMethods PivotGridMethods { get; } = new PivotGridMethods();
        public PrintControlMethods PrintControlMethods { get; } = new PrintControlMethods();
        public TreeListMethods TreeListMethods { get; } = new TreeListMethods();
        public UtilsMethods UtilsMethods { get; } = new UtilsMethods();
        public XtraEditorsMethods XtraEditorsMethods { get; } = new XtraEditorsMethods();
        public XtraLayoutMethods XtraLayoutMethods { get; } = new XtraLayoutMethods();

        /// <summary>
        /// The number of the DevExpress control kind behind the window (a <see cref="DXControlsSupported"/> value), or 0.
        /// The control's class and then each of its DevExpress base classes is looked up by name: as a wrapper
        /// ("Wrapper_" and the full name with '_' for '.'), as its name with "Control", and as its name.
        /// </summary>
        public int GetDXControlNumber(IntPtr windowHandle)
        {
            Control control = Control.FromHandle(windowHandle);
            return control == null ? 0 : ControlNumber(control);
        }

        public string GetClassName(IntPtr windowHandle)
        {
            return ControlOf(windowHandle).GetType().Name;
        }

        /// <summary>A property of the control, as invariant text.</summary>
        public string GetPropertyFast(IntPtr windowHandle, string propertyName)
        {
            return GetProperty(windowHandle, propertyName);
        }

        /// <param name="declaringTypeName">The full name of the class whose declaration of the property is read (not a hiding one).</param>
        public string GetPropertyFast(IntPtr windowHandle, string propertyName, string declaringTypeName)
        {
            return GetProperty(windowHandle, propertyName, new[] { declaringTypeName });
        }

        /// <summary>
        /// The value at a member path of the control ("FocusInfo.Node.Index", "FindForm().Text", "Items[2]"), as
        /// invariant text; each step may have its own binding flags.
        /// </summary>
        public string GetProperty(IntPtr windowHandle, string path, params int[] bindingFlags)
        {
            Control control = ControlOf(windowHandle);
            return OnControlThread(control, () => CodedUIUtils.ConvertToString(Evaluate(control, path, bindingFlags, null)));
        }

        /// <param name="declaringTypeNames">For each step, the full name of the class whose member is read.</param>
        public string GetProperty(IntPtr windowHandle, string path, string[] declaringTypeNames)
        {
            Control control = ControlOf(windowHandle);
            return OnControlThread(control, () => CodedUIUtils.ConvertToString(Evaluate(control, path, null, declaringTypeNames)));
        }

        /// <summary>Sets the property or field at the end of a member path from its invariant text.</summary>
        public void SetProperty(IntPtr windowHandle, string path, string valueAsString)
        {
            SetProperty(windowHandle, path, valueAsString, null, null);
        }

        /// <param name="valueTypeName">The full name of the value's type, for a member typed more widely (EditValue).</param>
        public void SetProperty(IntPtr windowHandle, string path, string valueAsString, string valueTypeName)
        {
            SetProperty(windowHandle, path, valueAsString, valueTypeName, null);
        }

        public void SetProperty(IntPtr windowHandle, string path, string valueAsString, int[] bindingFlags)
        {
            SetProperty(windowHandle, path, valueAsString, null, bindingFlags);
        }

        /// <summary>
        /// Runs the method at the end of a member path ("Focus()", "Select(2|3)") and gives its result as invariant
        /// text. The call runs on the control's thread; a caller that does not wait for the result gets null.
        /// </summary>
        public string RunMethod(IntPtr windowHandle, string methodPath, bool dontWaitForResult)
        {
            return RunMethod(windowHandle, methodPath, null, dontWaitForResult);
        }

        public string RunMethod(IntPtr windowHandle, string methodPath, int[] bindingFlags, bool dontWaitForResult)
        {
            Control control = ControlOf(windowHandle);
            if (dontWaitForResult && control.InvokeRequired)
            {
                control.BeginInvoke((Action)(() => Evaluate(control, methodPath, bindingFlags, null)));
                return null;
            }
            string result = OnControlThread(control, () => CodedUIUtils.ConvertToString(Evaluate(control, methodPath, bindingFlags, null)));
            return dontWaitForResult ? null : result;
        }

        /// <summary>
        /// The handle of the nearest DevExpress control that holds this one (zero when none does), and how many
        /// levels of controls lie between them (1: a direct child).
        /// </summary>
        public IntPtr GetParentHandle(IntPtr windowHandle, out int hierarchyLevel)
        {
            Control parent = DXParent(ControlOf(windowHandle), out hierarchyLevel);
            return parent == null ? IntPtr.Zero : parent.Handle;
        }

        /// <summary>The controls this one holds at that level (0 and 1: its children; int.MaxValue: any level) whose name is, or contains, the name.</summary>
        public IntPtr[] GetChildrenHandlesFromName(IntPtr windowHandle, string name, bool contains, int hierarchyLevel)
        {
            return Handles(Children(ControlOf(windowHandle), hierarchyLevel).Where(c => Matches(c.Name, name, contains)));
        }

        public IntPtr[] GetChildrenHandlesFromClassName(IntPtr windowHandle, string className, bool contains, int hierarchyLevel)
        {
            return Handles(Children(ControlOf(windowHandle), hierarchyLevel).Where(c => Matches(c.GetType().Name, className, contains)));
        }

        public IntPtr[] GetAllChildrenHandles(IntPtr windowHandle, int hierarchyLevel)
        {
            return Handles(Children(ControlOf(windowHandle), hierarchyLevel));
        }

        /// <summary>The DevExpress controls this one holds with no other DevExpress control between.</summary>
        public IntPtr[] GetClosestDXChildrenHandles(IntPtr windowHandle)
        {
            return Handles(Children(ControlOf(windowHandle), int.MaxValue).Where(c => ControlNumber(c) > 0));
        }

        /// <summary>
        /// The controls of the same class beside this one (itself among them) under the same DevExpress parent, or
        /// the same window where there is none, at that level.
        /// </summary>
        public IntPtr[] GetHandlesOfSiblingsWithSameClassName(IntPtr windowHandle, string className, int hierarchyLevel)
        {
            Control control = ControlOf(windowHandle);
            int level;
            Control parent = DXParent(control, out level) ?? (control.Parent == null ? null : control.TopLevelControl);
            IEnumerable<Control> siblings = parent == null ? new[] { control } : Children(parent, hierarchyLevel);
            return Handles(siblings.Where(c => c.GetType().Name == className));
        }

        /// <summary>The innermost control under a point of the screen, or zero when it is this one.</summary>
        public IntPtr GetChildHandleFromPoint(IntPtr windowHandle, int pointX, int pointY)
        {
            Control control = ControlOf(windowHandle), child = control;
            var screenPoint = new Point(pointX, pointY);
            for (Control next; (next = child.GetChildAtPoint(child.PointToClient(screenPoint), GetChildAtPointSkip.Invisible)) != null;)
                child = next;
            return child == control ? IntPtr.Zero : child.Handle;
        }

        /// <summary>The popup of a popup editor: none is opened here.</summary>
        public IntPtr GetPopupHandleOrOpenPopup(IntPtr windowHandle)
        {
            return IntPtr.Zero;
        }

        /// <summary>The control's colors and font as text.</summary>
        public AppearanceObjectSerializable GetAppearanceObject(IntPtr windowHandle)
        {
            Control control = ControlOf(windowHandle);
            return new AppearanceObjectSerializable
            {
                BackColor = CodedUIUtils.ConvertToString(control.BackColor),
                ForeColor = CodedUIUtils.ConvertToString(control.ForeColor),
                Font = CodedUIUtils.ConvertToString(control.Font),
                FontHeight = control.Font.Height,
                TextOptions = new TextOptionsSerializable()
            };
        }

        static Control ControlOf(IntPtr windowHandle)
        {
            Control control = Control.FromHandle(windowHandle);
            if (control == null || control.IsDisposed)
                throw new RemotingException(string.Format(CultureInfo.InvariantCulture, "Window 0x{0:X} is gone.", windowHandle.ToInt64()));
            return control;
        }

        static T OnControlThread<T>(Control control, Func<T> read)
        {
            return control.InvokeRequired ? (T)control.Invoke(read) : read();
        }

        static int ControlNumber(Control control)
        {
            for (Type type = control.GetType(); type != null && type != typeof(Control); type = type.BaseType)
            {
                if (type.Namespace == null || !type.Namespace.StartsWith("DevExpress.", StringComparison.Ordinal))
                    continue;
                foreach (string name in new[] { "Wrapper_" + type.FullName.Replace('.', '_'), type.Name + "Control", type.Name })
                    if (Enum.IsDefined(typeof(DXControlsSupported), name))
                        return (int)Enum.Parse(typeof(DXControlsSupported), name);
            }
            return 0;
        }

        static Control DXParent(Control control, out int hierarchyLevel)
        {
            hierarchyLevel = 1;
            for (Control parent = control.Parent; parent != null; parent = parent.Parent, hierarchyLevel++)
                if (ControlNumber(parent) > 0)
                    return parent;
            return null;
        }

        /// <summary>The controls that have this one as their DevExpress parent, at the level asked for.</summary>
        static IEnumerable<Control> Children(Control control, int hierarchyLevel)
        {
            int wanted = hierarchyLevel <= 1 ? 1 : hierarchyLevel;
            var levels = new Queue<KeyValuePair<Control, int>>();
            foreach (Control child in control.Controls)
                levels.Enqueue(new KeyValuePair<Control, int>(child, 1));
            while (levels.Count > 0)
            {
                var item = levels.Dequeue();
                if (hierarchyLevel == int.MaxValue || item.Value == wanted)
                    yield return item.Key;
                if (ControlNumber(item.Key) == 0 && item.Value < wanted)
                    foreach (Control child in item.Key.Controls)
                        levels.Enqueue(new KeyValuePair<Control, int>(child, item.Value + 1));
            }
        }

        static bool Matches(string value, string wanted, bool contains)
        {
            if (value == null || wanted == null)
                return value == wanted;
            return contains ? value.Contains(wanted) : value == wanted;
        }

        static IntPtr[] Handles(IEnumerable<Control> controls)
        {
            return controls.Select(c => c.Handle).ToArray();
        }

        void SetProperty(IntPtr windowHandle, string path, string valueAsString, string valueTypeName, int[] bindingFlags)
        {
            Control control = ControlOf(windowHandle);
            OnControlThread(control, () =>
            {
                List<string> steps = SplitPath(path);
                object target = control;
                for (int i = 0; i < steps.Count - 1; i++)
                    target = Step(target, steps[i], Flags(bindingFlags, i), null);
                BindingFlags flags = Flags(bindingFlags, steps.Count - 1);
                MemberInfo member = FindMember(target.GetType(), steps[steps.Count - 1], flags);
                var property = member as PropertyInfo;
                Type memberType = property != null ? property.PropertyType : ((FieldInfo)member).FieldType;
                object value = valueTypeName != null ? CodedUIUtils.ConvertFromString(valueAsString, valueTypeName) : CodedUIUtils.ConvertFromString(valueAsString, memberType);
                if (property != null)
                    property.SetValue(target, value, null);
                else
                    ((FieldInfo)member).SetValue(target, value);
                return true;
            });
        }

        static object Evaluate(object target, string path, int[] bindingFlags, string[] declaringTypeNames)
        {
            List<string> steps = SplitPath(path);
            for (int i = 0; i < steps.Count && target != null; i++)
                target = Step(target, steps[i], Flags(bindingFlags, i), declaringTypeNames != null && i < declaringTypeNames.Length ? declaringTypeNames[i] : null);
            return target;
        }

        static BindingFlags Flags(int[] bindingFlags, int step)
        {
            if (bindingFlags == null || step >= bindingFlags.Length || (bindingFlags[step] & (int)(BindingFlags.Instance | BindingFlags.Static)) == 0)
                return DefaultFlags;
            return (BindingFlags)bindingFlags[step];
        }

        /// <summary>The steps of a path: "a.b(c.d|e).f[2]" gives "a", "b(c.d|e)", "f[2]".</summary>
        static List<string> SplitPath(string path)
        {
            var steps = new List<string>();
            int depth = 0, start = 0;
            for (int i = 0; i < path.Length; i++)
            {
                if (path[i] == '(') depth++;
                else if (path[i] == ')') depth--;
                else if (path[i] == '.' && depth == 0)
                {
                    steps.Add(path.Substring(start, i - start));
                    start = i + 1;
                }
            }
            steps.Add(path.Substring(start));
            return steps;
        }

        static object Step(object target, string step, BindingFlags flags, string declaringTypeName)
        {
            Type type = target.GetType();
            if (declaringTypeName != null)
                for (Type t = type; t != null; t = t.BaseType)
                    if (t.FullName == declaringTypeName)
                    {
                        type = t;
                        break;
                    }
            int open = step.IndexOf('(');
            if (open < 0)
            {
                int bracket = step.IndexOf('[');
                MemberInfo member = FindMember(type, bracket < 0 ? step : step.Substring(0, bracket), flags);
                var property = member as PropertyInfo;
                object value = property != null ? property.GetValue(target, null) : ((FieldInfo)member).GetValue(target);
                return bracket < 0 ? value : Index(value, step.Substring(bracket + 1, step.Length - bracket - 2));
            }
            string name = step.Substring(0, open);
            string argumentText = step.Substring(open + 1, step.Length - open - 2);
            string[] arguments = argumentText.Length == 0 ? new string[0] : argumentText.Split('|');
            for (Type t = type; t != null; t = t.BaseType)
                foreach (MethodInfo method in t.GetMethods(flags | BindingFlags.DeclaredOnly))
                {
                    if (method.Name != name || method.GetParameters().Length != arguments.Length)
                        continue;
                    object[] values;
                    if (TryConvertArguments(method.GetParameters(), arguments, out values))
                        return method.Invoke(target, values);
                }
            throw new MissingMethodException(type.FullName, name);
        }

        /// <summary>An item of an array, or of a collection by its indexer ("Items[3]").</summary>
        static object Index(object collection, string indexText)
        {
            var array = collection as Array;
            if (array != null)
                return array.GetValue(int.Parse(indexText, CultureInfo.InvariantCulture));
            int number;
            bool isNumber = int.TryParse(indexText, NumberStyles.Integer, CultureInfo.InvariantCulture, out number);
            PropertyInfo indexer = collection.GetType().GetProperties()
                .Where(p => p.GetIndexParameters().Length == 1 && (p.GetIndexParameters()[0].ParameterType == typeof(int)) == isNumber)
                .First();
            return indexer.GetValue(collection, new[] { isNumber ? number : (object)indexText });
        }

        static bool TryConvertArguments(ParameterInfo[] parameters, string[] arguments, out object[] values)
        {
            values = new object[arguments.Length];
            try
            {
                for (int i = 0; i < arguments.Length; i++)
                {
                    string argument = arguments[i];
                    if (argument == "null")
                        continue;
                    int typeEnd = argument.IndexOf(':');
                    if (typeEnd > 0 && Type.GetType(argument.Substring(0, typeEnd)) != null)
                        values[i] = CodedUIUtils.ConvertFromString(argument.Substring(typeEnd + 1), argument.Substring(0, typeEnd));
                    else
                        values[i] = CodedUIUtils.ConvertFromString(argument, parameters[i].ParameterType == typeof(object) ? typeof(string) : parameters[i].ParameterType);
                }
                return true;
            }
            catch (Exception e) when (e is FormatException || e is NotSupportedException || e is ArgumentException || e is OverflowException)
            {
                return false;
            }
        }

        /// <summary>The property or field of that name, the most derived declaration first.</summary>
        static MemberInfo FindMember(Type type, string name, BindingFlags flags)
        {
            for (Type t = type; t != null; t = t.BaseType)
            {
                MemberInfo member = (MemberInfo)t.GetProperty(name, flags | BindingFlags.DeclaredOnly) ?? t.GetField(name, flags | BindingFlags.DeclaredOnly);
                if (member != null)
                    return member;
            }
            throw new MissingMemberException(type.FullName, name);
        }
    }

    public class BarsMethods
    {
        public void CloseLinkEditors(IntPtr windowHandle) { }
        public AccordionControlElementInfo GetAccordionControlElementFromPoint(IntPtr windowHandle, int pointX, int pointY) { return default(AccordionControlElementInfo); }
        public string GetAccordionControlElementRectangle(IntPtr windowHandle, AccordionControlElementInfo elementInfo) { return null; }
        public AlertFormElements GetAlertFormElementFromPoint(IntPtr windowHandle, int pointX, int pointY, out string text) { text = null; return default(AlertFormElements); }
        public string GetAlertFormElementRectangle(IntPtr windowHandle, AlertFormElements elementType, string name) { return null; }
        public string GetAutoHideContainerButtonName(IntPtr windowHandle, int pointX, int pointY) { return null; }
        public string GetAutoHideContainerButtonRectangle(IntPtr windowHandle, string name) { return null; }
        public string GetBackstageViewControlItemFromPoint(IntPtr windowHandle, int pointX, int pointY) { return null; }
        public string GetBackstageViewItemRectangle(IntPtr windowHandle, string name) { return null; }
        public string GetBackstageViewItemText(IntPtr windowHandle, string name) { return null; }
        public IntPtr GetBarActiveEditorHandle(IntPtr windowHandle) { return IntPtr.Zero; }
        public string GetBarItemOpenArrowRectangle(IntPtr windowHandle, string name) { return null; }
        public Dictionary<string, BarElementTypes> GetBarLinksInfo(IntPtr windowHandle) { return new Dictionary<string, BarElementTypes>(); }
        public IntPtr GetChildDockPanelHandleAndShowIt(IntPtr windowHandle, string name) { return IntPtr.Zero; }
        public string GetDockPanelButtonRectangle(IntPtr windowHandle, DockPanelElementInfo elementInfo) { return null; }
        public DockPanelDockInfo GetDockPanelCurrentDockInfo(IntPtr windowHandle, Guid dockPanelId) { return default(DockPanelDockInfo); }
        public DockPanelElementInfo GetDockPanelElementInfoFromPoint(IntPtr windowHandle, int pointX, int pointY) { return default(DockPanelElementInfo); }
        public Guid GetDockPanelIdFromTabHeader(IntPtr windowHandle, string name) { return default(Guid); }
        public DockPanelDockInfo GetDockPanelLastDockingOperationInfo(IntPtr windowHandle, Guid dockPanelId) { return default(DockPanelDockInfo); }
        public string GetDocumentContainerButtonNameFromPoint(IntPtr windowHandle, int pointX, int pointY) { return null; }
        public string GetDocumentContainerButtonRectangle(IntPtr windowHandle, string name) { return null; }
        public MdiClientElementInfo GetDocumentContainerDocumentInfo(IntPtr windowHandle) { return default(MdiClientElementInfo); }
        public string GetDocumentSelectorItemNameFromPoint(IntPtr windowHandle, int pointX, int pointY) { return null; }
        public string GetDocumentSelectorItemRectangle(IntPtr windowHandle, string name) { return null; }
        public FormElementInfo GetFloatDocumentFormElementFromPoint(IntPtr windowHandle, int pointX, int pointY) { return default(FormElementInfo); }
        public string GetFloatDocumentFormElementRectangle(IntPtr windowHandle, FormElementInfo elementInfo) { return null; }
        public string GetGalleryItemCaptionFromPoint(IntPtr windowHandle, int relPointX, int relPointY, out string groupName) { groupName = null; return null; }
        public string GetGalleryItemRectangleFromCaption(IntPtr windowHandle, string groupName, string itemCaption) { return null; }
        public IntPtr GetLinkEditorHandleOrShowEditor(IntPtr windowHandle, string name) { return IntPtr.Zero; }
        public IntPtr GetLinkEditorHandleOrShowEditor(IntPtr windowHandle, RibbonElementSearchInfo elementInfo) { return IntPtr.Zero; }
        public string GetLinkNameFromOldName(IntPtr windowHandle, string name) { return null; }
        public string GetLinkNameFromPoint(IntPtr windowHandle, int pointX, int pointY, out BarElementTypes elementType) { elementType = default(BarElementTypes); return null; }
        public ValueStruct GetLinkProperty(IntPtr windowHandle, string name, XtraBarsPropertyNames property) { return default(ValueStruct); }
        public string GetLinkRectangleFromName(IntPtr windowHandle, string name) { return null; }
        public Dictionary<string, BarElementTypes> GetLinkSubLinksInfo(IntPtr windowHandle, string name) { return new Dictionary<string, BarElementTypes>(); }
        public MdiClientDocumentDockInfo GetMdiClientDocumentDockInfo(IntPtr windowHandle, MdiClientElementInfo documentInfo) { return default(MdiClientDocumentDockInfo); }
        public MdiClientElementInfo GetMdiClientElementFromPoint(IntPtr windowHandle, int pointX, int pointY) { return default(MdiClientElementInfo); }
        public string GetMdiClientElementRectangle(IntPtr windowHandle, MdiClientElementInfo elementInfo) { return null; }
        public string GetNameOfLinkFromProperty(IntPtr windowHandle, string property) { return null; }
        public RibbonElementSearchInfo[] GetRibbonElementChildren(IntPtr windowHandle, RibbonElementSearchInfo elementInfo) { return new RibbonElementSearchInfo[0]; }
        public RibbonElementSearchInfo GetRibbonElementFromPoint(IntPtr windowHandle, int pointX, int pointY) { return default(RibbonElementSearchInfo); }
        public string GetRibbonElementName(IntPtr windowHandle, RibbonElementSearchInfo elementInfo) { return null; }
        public ValueStruct GetRibbonElementProperty(IntPtr windowHandle, RibbonElementSearchInfo elementInfo, XtraBarsPropertyNames property) { return default(ValueStruct); }
        public string GetRibbonElementRectangle(IntPtr windowHandle, RibbonElementSearchInfo elementInfo) { return null; }
        public RibbonElementSearchInfo[] GetRibbonGallerySelectedItems(IntPtr windowHandle, RibbonElementSearchInfo elementInfo) { return new RibbonElementSearchInfo[0]; }
        public IntPtr GetSubMenuBarControlHandleFromOwnerLink(IntPtr windowHandle, string name) { return IntPtr.Zero; }
        public string HandleDocumentManagerViaReflection(IntPtr windowHandle, string memberPath, string valueAsString, string valueTypeName, int[] bindingFlags, bool dontWaitForResult) { return null; }
        public MdiClientElementInfo IfFormIsMdiChildGetDocumentInfo(IntPtr windowHandle) { return default(MdiClientElementInfo); }
        public void MakeAccordionControlElementVisible(IntPtr windowHandle, AccordionControlElementInfo elementInfo) { }
        public void MakeGalleryItemVisible(IntPtr windowHandle, string groupName, string itemCaption) { }
        public void MakeMdiClientDocumentActive(IntPtr windowHandle, IntPtr documentHandle) { }
        public void MakeRibbonGalleryItemVisible(IntPtr windowHandle, RibbonElementSearchInfo elementInfo) { }
        public void PerformBarLinkClick(IntPtr windowHandle, string name, bool doubleClick) { }
        public void PerformFloatDocumentFormButtonClick(IntPtr windowHandle, string name) { }
        public void PerformRibbonLinkClick(IntPtr windowHandle, RibbonElementSearchInfo elementInfo, bool doubleClick) { }
        public void SetBarDockInfo(IntPtr windowHandle, string dockingStyleAsString, int row, int column, int offset, string floatLocationString, string standaloneBarDockControlName) { }
        public void SetDockPanelDockInfo(IntPtr windowHandle, Guid dockPanelId, DockPanelDockInfo dockInfo) { }
        public void SetLinkProperty(IntPtr windowHandle, string name, XtraBarsPropertyNames property, ValueStruct valueStruct) { }
        public void SetMdiClientDocumentDockInfo(IntPtr windowHandle, MdiClientElementInfo elementInfo, MdiClientDocumentDockInfo dockInfo) { }
        public void SetRibbonElementProperty(IntPtr windowHandle, RibbonElementSearchInfo elementInfo, XtraBarsPropertyNames property, ValueStruct valueStruct) { }
    }

    public class GridMethods
    {
        public string GetActiveFilterString(IntPtr windowHandle, string viewName) { return null; }
        public bool GetAdvBandedGridViewColumnPosition(IntPtr windowHandle, string columnName, string viewName, out string bandName, out int rowIndex, out int rowSpan, out int colIndex, bool visibleOnly) { bandName = null; rowIndex = 0; rowSpan = 0; colIndex = 0; return false; }
        public bool GetBandPosition(IntPtr windowHandle, string viewName, string bandName, out string parentBandName, out int bandIndex) { parentBandName = null; bandIndex = 0; return false; }
        public int GetBandWidth(IntPtr windowHandle, string viewName, string bandName) { return 0; }
        public int[] GetCellsRowHandlesByValue(IntPtr windowHandle, string columnName, string viewName, ValueStruct value, bool byDisplayText, bool firstOnly) { return new int[0]; }
        public string GetCheckboxSelectorColumnName(IntPtr windowHandle) { return null; }
        public int GetColumnAbsoluteIndexFromName(IntPtr windowHandle, string viewName, string columnName) { return -1; }
        public string GetColumnFilterString(IntPtr windowHandle, string columnName, string viewName) { return null; }
        public string GetColumnName(IntPtr windowHandle, int visibleIndex, string viewName) { return null; }
        public string GetColumnNameFromGroupRow(IntPtr windowHandle, int rowHandle, string viewName) { return null; }
        public int GetColumnWidth(IntPtr windowHandle, string columnName, string viewName) { return 0; }
        public IntPtr GetCustomizationFormHandleOrShowIt(IntPtr windowHandle, string viewName) { return IntPtr.Zero; }
        public string GetCustomizationFormViewName(IntPtr windowHandle) { return null; }
        public int GetCustomizationListBoxItemIndex(IntPtr windowHandle, string rowName) { return -1; }
        public IntPtr GetGridActiveEditorHandle(IntPtr windowHandle, string viewName) { return IntPtr.Zero; }
        public IntPtr GetGridActiveEditorHandleOrSetActiveEditor(IntPtr windowHandle, int rowHandle, string columnName, string viewName) { return IntPtr.Zero; }
        public string GetGridControlNameFromFilterControl(IntPtr windowHandle) { return null; }
        public AppearanceObjectSerializable GetGridElementAppearance(IntPtr windowHandle, GridElementInfo elementInfo) { return null; }
        public GridControlElements GetGridElementFromPoint(IntPtr windowHandle, int pointX, int pointY, out int rowHandle, out string columnName, out string viewName) { rowHandle = -1; columnName = null; viewName = null; return default(GridControlElements); }
        public string GetGridElementRectangleOrMakeElementVisible(IntPtr windowHandle, int rowHandle, string columnName, string viewName, GridControlElements elementType) { return null; }
        public ValueStruct GetGridElementValue(IntPtr windowHandle, int rowHandle, string columnName, string viewName, GridControlElements elementType) { return default(ValueStruct); }
        public GridElementInfo GetGridFocus(IntPtr windowHandle, string viewName) { return default(GridElementInfo); }
        public GridElementInfo[] GetGridSelectedCells(IntPtr windowHandle, string viewName) { return new GridElementInfo[0]; }
        public GridElementInfo[] GetGridSelectedRows(IntPtr windowHandle, string viewName) { return new GridElementInfo[0]; }
        public GridSelectionMode GetGridSelectionMode(IntPtr windowHandle, string viewName) { return default(GridSelectionMode); }
        public bool GetGridViewColumnPosition(IntPtr windowHandle, string columnName, string viewName, out int visibleIndex, out int groupIndex) { visibleIndex = 0; groupIndex = 0; return false; }
        public bool GetInnerElementInformationForCustomizationListBoxItem(IntPtr windowHandle, int itemIndex, out IntPtr parentHandle, out string parentName, out GridControlElements elementType, out string viewName) { parentHandle = IntPtr.Zero; parentName = null; elementType = default(GridControlElements); viewName = null; return false; }
        public int GetSetLookUpEditSelectedIndex(IntPtr windowHandle, int index, bool set) { return -1; }
        public string[] GetViewsNames(IntPtr windowHandle) { return new string[0]; }
        public GridControlViews GetViewTypeFromName(IntPtr windowHandle, string viewName) { return default(GridControlViews); }
        public string HandleViewViaReflection(IntPtr windowHandle, string viewName, string memberPath, string valueAsString, string valueTypeName, bool dontWaitForResult) { return null; }
        public void MakeGridElementVisible(IntPtr windowHandle, GridControlElements elementType, int rowHandle, string columnName, string viewName) { }
        public void OpenCustomFilterWindow(IntPtr windowHandle, string columnName, string viewName) { }
        public void SetActiveFilterString(IntPtr windowHandle, string viewName, string filterString) { }
        public void SetAdvBandedGridViewColumnPosition(IntPtr windowHandle, string viewName, string columnName, string bandName, int intRowIndex, int intVisibleIndex, int intGroupIndex) { }
        public void SetBandPosition(IntPtr windowHandle, string viewName, string bandName, string parentBandName, int intVisibleIndex) { }
        public void SetBandWidth(IntPtr windowHandle, string viewName, string bandName, int width) { }
        public void SetCellValue(IntPtr windowHandle, int rowHandle, string columnName, string viewName, string valueAsString, string valueTypeName) { }
        public void SetColumnWidth(IntPtr windowHandle, string columnName, string viewName, int width) { }
        public void SetGridActiveEditorValue(IntPtr windowHandle, int rowHandle, string columnName, string viewName, ValueStruct value) { }
        public void SetGridFocus(IntPtr windowHandle, int rowHandle, string columnName, string viewName) { }
        public void SetGridViewColumnPosition(IntPtr windowHandle, string columnName, string viewName, int intVisibleIndex, int intGroupIndex) { }
    }

    public class VerticalGridMethods
    {
        public void ApplyVerticalGridElementVariableInfo(IntPtr windowHandle, VerticalGridElementInfo elementInfo, VerticalGridElementVariableInfo variableInfo) { }
        public void DragRowAction(IntPtr windowHandle, string rowName, string sourceRowName, string rowIndex, string parentRowName) { }
        public string GetCategoryName(IntPtr windowHandle, int index) { return null; }
        public IntPtr GetCustomizationFormHandleOrShowIt(IntPtr windowHandle) { return IntPtr.Zero; }
        public int GetCustomizationListBoxItemIndex(IntPtr windowHandle, string rowName) { return -1; }
        public string GetDragRowEffect(IntPtr windowHandle, string rowName, ref string parentRow, int oldRowVisibleIndex, string oldParentRowName, out bool isOnDragAndDrop, out bool isOnDragness) { isOnDragAndDrop = false; isOnDragness = false; return null; }
        public bool GetInnerElementInformationForCustomizationListBoxItem(IntPtr windowHandle, int itemIndex, out IntPtr verticalGridHandle, out VerticalGridElementInfo verticalGridElementInfo) { verticalGridHandle = IntPtr.Zero; verticalGridElementInfo = default(VerticalGridElementInfo); return false; }
        public IntPtr GetVerticalGridActiveEditorHandle(IntPtr windowHandle) { return IntPtr.Zero; }
        public IntPtr GetVerticalGridActiveEditorHandleOrSetActiveEditor(IntPtr windowHandle, string rowName, int recordIndex, int cellIndex) { return IntPtr.Zero; }
        public VerticalGridElementInfo GetVerticalGridElementFromPoint(IntPtr windowHandle, int pointX, int pointY) { return default(VerticalGridElementInfo); }
        public string GetVerticalGridElementRectangle(IntPtr windowHandle, VerticalGridElementInfo elementInfo) { return null; }
        public VerticalGridElementVariableInfo GetVerticalGridElementVariableInfo(IntPtr windowHandle, VerticalGridElementInfo elementInfo) { return default(VerticalGridElementVariableInfo); }
        public bool GetVerticalGridFocus(IntPtr windowHandle, out string rowName, out int recordIndex, out int cellIndex) { rowName = null; recordIndex = 0; cellIndex = 0; return false; }
        public PropertyDescriptionVariableInfo GetPropertyDescriptionVariableInfo(IntPtr windowHandle) { return default(PropertyDescriptionVariableInfo); }
        public string[] GetRowNames(IntPtr windowHandle, string parentRowName) { return new string[0]; }
        public void OpenRightCustomizationTabPage(IntPtr windowHandle, string rowName) { }
        public void PostEditorValue(IntPtr windowHandle) { }
        public void SetVerticalGridFocus(IntPtr windowHandle, string rowName, int recordIndex, int cellIndex) { }
        public void UpdateScrollBars(IntPtr windowHandle, int value, bool vertical) { }
    }

    public class NavBarMethods
    {
        public string[] GetGroupCaptionsInOverflowPanel(IntPtr windowHandle) { return new string[0]; }
        public string[] GetGroupsCaptions(IntPtr windowHandle) { return new string[0]; }
        public string[] GetLinksCaptions(IntPtr windowHandle, string groupCaption) { return new string[0]; }
        public NavBarControlElements GetNavBarElementFromPoint(IntPtr windowHandle, int pointX, int pointY, out string name, out string relativeRectangle) { name = null; relativeRectangle = null; return default(NavBarControlElements); }
        public string GetNavBarElementRectangleOrMakeElementVisible(IntPtr windowHandle, NavBarControlElements elementType, string groupCaption, string itemCaption) { return null; }
        public string GetNavBarGroupExpandedState(IntPtr windowHandle, string groupCaption) { return null; }
    }

    public class PivotGridMethods
    {
        public IntPtr GetActiveEditorHandle(IntPtr windowHandle) { return IntPtr.Zero; }
        public IntPtr GetActiveEditorHandleOrMakeItVisible(IntPtr windowHandle, int columnIndex, int rowIndex) { return IntPtr.Zero; }
        public IntPtr GetCustomizationFormHandle(IntPtr windowHandle) { return IntPtr.Zero; }
        public PivotGridElementInfo GetCustomizationListBoxItemInfo(IntPtr windowHandle, int pointX, int pointY) { return default(PivotGridElementInfo); }
        public PivotGridElementInfo GetCustomizationListBoxItemInfo(IntPtr windowHandle, string fieldName) { return default(PivotGridElementInfo); }
        public int GetPivotFieldValueMinLastLevelIndex(IntPtr windowHandle, PivotGridElementInfo elementInfo) { return -1; }
        public PivotGridElementInfo GetPivotGridElementFromPoint(IntPtr windowHandle, int pointX, int pointY) { return default(PivotGridElementInfo); }
        public string GetPivotGridElementRectangle(IntPtr windowHandle, PivotGridElementInfo elementInfo) { return null; }
        public void SetPivotGridElementProperty(IntPtr windowHandle, PivotGridElementInfo elementInfo, PivotElementPropertiesForSet property) { }
        public void UpdatePivotGridElementInfo(IntPtr windowHandle, ref PivotGridElementInfo elementInfo) { }
    }

    public class PrintControlMethods
    {
        public string GetBrickCheckedState(IntPtr windowHandle, string brickPath) { return null; }
        public bool GetBrickSelectedState(IntPtr windowHandle, string brickPath) { return false; }
        public string[] GetBricksOnPage(IntPtr windowHandle, int pageIndex) { return new string[0]; }
        public string GetBrickText(IntPtr windowHandle, string brickPath) { return null; }
        public string[] GetInnerBricks(IntPtr windowHandle, string brickPath) { return new string[0]; }
        public string GetMargin(IntPtr windowHandle, string side) { return null; }
        public PrintControlElements GetPrintingElementFromPoint(IntPtr windowHandle, int pointX, int pointY, out string path, out string margin) { path = null; margin = null; return default(PrintControlElements); }
        public string GetPrintingElementRectangleOrMakeElementVisible(IntPtr windowHandle, PrintControlElements elementType, string brickPath, string side) { return null; }
        public void SetMargin(IntPtr windowHandle, string side, string valueAsString) { }
    }

    public class TreeListMethods
    {
        public void ApplyTreeListElementVariableInfo(IntPtr windowHandle, TreeListElementInfo elementInfo, TreeListElementVariableInfo variableInfo) { }
        public IntPtr GetActiveEditorHandle(IntPtr windowHandle) { return IntPtr.Zero; }
        public IntPtr GetActiveEditorHandleOrShowIt(IntPtr windowHandle, TreeListElementInfo elementInfo) { return IntPtr.Zero; }
        public string[] GetColumnsNames(IntPtr windowHandle) { return new string[0]; }
        public IntPtr GetCustomizationFormHandle(IntPtr windowHandle) { return IntPtr.Zero; }
        public TreeListElementInfo[] GetSelectedNodes(IntPtr windowHandle) { return new TreeListElementInfo[0]; }
        public TreeListElementInfo GetSetFocusedCell(IntPtr windowHandle, TreeListElementInfo elementInfo) { return default(TreeListElementInfo); }
        public TreeListCustomizationListBoxItemInfo GetTreeListCustomizationListBoxItemInfo(IntPtr windowHandle, int pointX, int pointY) { return default(TreeListCustomizationListBoxItemInfo); }
        public TreeListCustomizationListBoxItemInfo GetTreeListCustomizationListBoxItemInfo(IntPtr windowHandle, string columnName) { return default(TreeListCustomizationListBoxItemInfo); }
        public TreeListElementInfo GetTreeListElementFromPoint(IntPtr windowHandle, int pointX, int pointY) { return default(TreeListElementInfo); }
        public string GetTreeListElementRectangle(IntPtr windowHandle, TreeListElementInfo elementInfo) { return null; }
        public TreeListElementVariableInfo GetTreeListElementVariableInfo(IntPtr windowHandle, TreeListElementInfo elementInfo) { return default(TreeListElementVariableInfo); }
        public void MakeTreeListElementVisible(IntPtr windowHandle, TreeListElementInfo elementInfo) { }
        public void SetSelectedNodes(IntPtr windowHandle, TreeListElementInfo[] nodes) { }
    }

    public class UtilsMethods
    {
        public FormElementInfo GetXtraFormElementFromPoint(IntPtr windowHandle, int pointX, int pointY) { return default(FormElementInfo); }
        public string GetXtraFormElementRectangle(IntPtr windowHandle, FormElementInfo elementInfo) { return null; }
    }

    public class XtraEditorsMethods
    {
        public int GetBaseListBoxControlItemIndex(IntPtr windowHandle, int pointX, int pointY) { return -1; }
        public int GetButtonEditButtonIndex(IntPtr windowHandle, int pointX, int pointY) { return -1; }
        public string GetButtonEditButtonRectangle(IntPtr windowHandle, int childIndex) { return null; }
        public int[] GetCheckedComboBoxEditCheckedIndices(IntPtr windowHandle, IntPtr popupListBoxHandle) { return new int[0]; }
        public int[] GetCheckedListBoxCheckedIndices(IntPtr windowHandle) { return new int[0]; }
        public IntPtr GetFilterControlActiveEditorHandleOrSetActiveEditor(IntPtr windowHandle, int nodeIndex, int elementIndex) { return IntPtr.Zero; }
        public int GetNavigatorBaseButtonIndex(IntPtr windowHandle, int pointX, int pointY) { return -1; }
        public string GetNavigatorBaseButtonRectangle(IntPtr windowHandle, int childIndex) { return null; }
        public int GetRadioGroupItemIndex(IntPtr windowHandle, int pointX, int pointY) { return -1; }
        public int GetSetLookUpEditSelectedIndex(IntPtr windowHandle, int index, bool set) { return -1; }
        public int GetXtraTabControlHeaderIndex(IntPtr windowHandle, int pointX, int pointY) { return -1; }
        public string GetXtraTabControlHeaderRectangle(IntPtr windowHandle, int childIndex) { return null; }
        public int GetXtraTabControlPageCount(IntPtr windowHandle) { return 0; }
        public IntPtr GetXtraTabControlPageHandleOrSetPageSelected(IntPtr windowHandle, string pageName) { return IntPtr.Zero; }
        public string GetXtraTabControlPageText(IntPtr windowHandle, int childIndex) { return null; }
        public ZoomTrackBarButtons GetZoomTrackBarControlButton(IntPtr windowHandle, int pointX, int pointY) { return default(ZoomTrackBarButtons); }
        public string GetZoomTrackBarControlButtonRectangle(IntPtr windowHandle, ZoomTrackBarButtons button) { return null; }
        public bool IsColorDialogOpeningClick(IntPtr windowHandle, int pointX, int pointY) { return false; }
        public bool IsNavigatorBaseButtonEnabled(IntPtr windowHandle, int childIndex) { return false; }
        public bool IsXtraTabControlHeaderEnabled(IntPtr windowHandle, int childIndex) { return false; }
        public void ListenEditValueChanged(IntPtr windowHandle) { }
        public void SetCheckedComboBoxEditCheckedIndices(IntPtr windowHandle, int[] indices) { }
        public void SetCheckedComboBoxEditCheckedItems(IntPtr windowHandle, string[] items) { }
        public void SetCheckedListBoxCheckedIndices(IntPtr windowHandle, int[] indices) { }
        public void SetCheckedListBoxCheckedItems(IntPtr windowHandle, string[] items) { }
        public void SetColorEditColor(IntPtr windowHandle, string colorAsString) { }
        public void SetDateTimeEditValue(IntPtr windowHandle, string newValue) { }
        public void SetFilterControlFilterCriteria(IntPtr windowHandle, string filterString) { }
        public void SetListBoxSelectedItems(IntPtr windowHandle, string[] items) { }
        public void SetLookUpEditBaseValue(IntPtr windowHandle, ValueStruct value, bool byDisplayText) { }
        public void SetMRUEditItems(IntPtr windowHandle, string[] items) { }
        public void SetRangeTrackBarControlValue(IntPtr windowHandle, int minimum, int maximum) { }
    }

    public class XtraLayoutMethods
    {
        public ValueStruct GetLayoutControlElementProperty(IntPtr windowHandle, LayoutControlElementInfo elementInfo, LayoutControlElementsProperties property) { return default(ValueStruct); }
        public string GetLayoutControlElementRectangle(IntPtr windowHandle, LayoutControlElementInfo elementInfo) { return null; }
        public IntPtr GetLayoutControlItemControlHandle(IntPtr windowHandle, LayoutControlElementInfo elementInfo) { return IntPtr.Zero; }
        public void MakeVisible(IntPtr windowHandle, LayoutControlElementInfo elementInfo) { }
    }

}
