// Stand-in for Visual Studio's Coded UI test framework: Microsoft.VisualStudio.TestTools.UITesting,
// the test-side control (UITestControl) that an extension's test controls derive from, control types,
// search settings, and the playback and mouse entry points. The search and playback engine is not
// rebuilt: a control is found when it is made from a technology element, and it reads its properties
// from that element.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualStudio.TestTools.UITest.Extension;

namespace Microsoft.VisualStudio.TestTools.UITesting
{
    public class UITestControl
    {
        IUITechnologyElement technologyElement;

        public UITestControl() : this(null) { }

        public UITestControl(UITestControl parent)
        {
            Container = parent;
            SearchProperties = new PropertyExpressionCollection();
            SearchConfigurations = new List<string>();
        }

        public class PropertyNames
        {
            public const string ClassName = "ClassName";
            public const string Instance = "Instance";
            public const string Name = "Name";
            public const string UITechnologyElement = "UITechnologyElement";
            public const string WindowHandle = "WindowHandle";
        }

        public string TechnologyName { get; set; }
        public UITestControl Container { get; set; }
        public PropertyExpressionCollection SearchProperties { get; private set; }
        public ICollection<string> SearchConfigurations { get; private set; }

        public IntPtr WindowHandle { get { return (IntPtr)GetProperty(PropertyNames.WindowHandle); } }
        public string Name { get { return (string)GetProperty(PropertyNames.Name); } }
        public ControlType ControlType { get { Find(); return ControlType.GetControlType(technologyElement.ControlTypeName); } }

        public virtual bool Exists
        {
            get
            {
                try { Find(); return true; }
                catch (UITestControlNotFoundException) { return false; }
            }
        }

        /// <exception cref="UITestControlNotFoundException">The control has no element behind it.</exception>
        public void Find()
        {
            if (technologyElement == null)
                throw new UITestControlNotFoundException("The control was not made from a technology element; searching the screen is not served here.");
        }

        /// <summary>Puts the keyboard focus on the control's element.</summary>
        public virtual void SetFocus()
        {
            Find();
            ((UITechnologyElement)technologyElement).SetFocus();
        }

        public UITestControl GetParent()
        {
            return Container;
        }

        /// <summary>The element's own fields for the framework's names, else what the element reports.</summary>
        public object GetProperty(string propertyName)
        {
            Find();
            switch (propertyName)
            {
                case PropertyNames.UITechnologyElement: return technologyElement;
                case PropertyNames.WindowHandle: return technologyElement.WindowHandle;
                case PropertyNames.Name: return technologyElement.Name;
                case PropertyNames.ClassName: return technologyElement.ClassName;
                default: return technologyElement.GetPropertyValue(propertyName);
            }
        }

        /// <exception cref="NotSupportedException">Setting goes through the playback engine, which is not served here.</exception>
        public void SetProperty(string propertyName, object value)
        {
            throw new NotSupportedException("Setting " + propertyName + " goes through the Coded UI playback engine, which is not served here.");
        }

        /// <summary>The control for an element the framework already holds (extensions reach it by reflection).</summary>
        static UITestControl FromTechnologyElement(IUITechnologyElement element, UITestControl container)
        {
            if (element == null)
                return null;
            var control = new UITestControl(container);
            control.technologyElement = element;
            control.TechnologyName = element.TechnologyName;
            return control;
        }
    }

    public enum PropertyExpressionOperator { EqualTo, Contains }

    /// <summary>The search properties of a control, by name.</summary>
    public class PropertyExpressionCollection
    {
        readonly Dictionary<string, KeyValuePair<string, PropertyExpressionOperator>> items = new Dictionary<string, KeyValuePair<string, PropertyExpressionOperator>>(StringComparer.OrdinalIgnoreCase);

        public void Add(string propertyName, string propertyValue)
        {
            Add(propertyName, propertyValue, PropertyExpressionOperator.EqualTo);
        }

        public void Add(string propertyName, string propertyValue, PropertyExpressionOperator conditionOperator)
        {
            items.Add(propertyName, new KeyValuePair<string, PropertyExpressionOperator>(propertyValue, conditionOperator));
        }

        public bool Contains(string propertyName)
        {
            return items.ContainsKey(propertyName);
        }

        public string this[string propertyName]
        {
            get
            {
                KeyValuePair<string, PropertyExpressionOperator> item;
                return items.TryGetValue(propertyName, out item) ? item.Key : null;
            }
            set { items[propertyName] = new KeyValuePair<string, PropertyExpressionOperator>(value, PropertyExpressionOperator.EqualTo); }
        }
    }

    public static class SearchConfiguration
    {
        public const string DisambiguateChild = "DisambiguateChild";
    }

    /// <summary>The kinds of control the framework names.</summary>
    public class ControlType
    {
        static readonly Dictionary<string, ControlType> byName = new Dictionary<string, ControlType>(StringComparer.OrdinalIgnoreCase);

        ControlType(string name)
        {
            Name = name;
            byName[name] = this;
        }

        public string Name { get; private set; }

        public override string ToString()
        {
            return Name;
        }

        /// <summary>The control type of that name; a name the framework does not know is a custom type of its own.</summary>
        public static ControlType GetControlType(string name)
        {
            lock (byName)
            {
                ControlType type;
                return byName.TryGetValue(name ?? string.Empty, out type) ? type : new ControlType(name ?? string.Empty);
            }
        }

        public static readonly ControlType Button = new ControlType("Button");
        public static readonly ControlType Calendar = new ControlType("Calendar");
        public static readonly ControlType Cell = new ControlType("Cell");
        public static readonly ControlType CheckBox = new ControlType("CheckBox");
        public static readonly ControlType Client = new ControlType("Client");
        public static readonly ControlType ColumnHeader = new ControlType("ColumnHeader");
        public static readonly ControlType ComboBox = new ControlType("ComboBox");
        public static readonly ControlType Custom = new ControlType("Custom");
        public static readonly ControlType DateTimePicker = new ControlType("DateTimePicker");
        public static readonly ControlType Edit = new ControlType("Edit");
        public static readonly ControlType Group = new ControlType("Group");
        public static readonly ControlType Hyperlink = new ControlType("Hyperlink");
        public static readonly ControlType Image = new ControlType("Image");
        public static readonly ControlType Label = new ControlType("Label");
        public static readonly ControlType List = new ControlType("List");
        public static readonly ControlType ListItem = new ControlType("ListItem");
        public static readonly ControlType Menu = new ControlType("Menu");
        public static readonly ControlType MenuBar = new ControlType("MenuBar");
        public static readonly ControlType MenuItem = new ControlType("MenuItem");
        public static readonly ControlType ProgressBar = new ControlType("ProgressBar");
        public static readonly ControlType RadioButton = new ControlType("RadioButton");
        public static readonly ControlType Row = new ControlType("Row");
        public static readonly ControlType RowHeader = new ControlType("RowHeader");
        public static readonly ControlType Separator = new ControlType("Separator");
        public static readonly ControlType Table = new ControlType("Table");
        public static readonly ControlType TabList = new ControlType("TabList");
        public static readonly ControlType TabPage = new ControlType("TabPage");
        public static readonly ControlType Text = new ControlType("Text");
        public static readonly ControlType Window = new ControlType("Window");
    }

    public static class Playback
    {
        /// <summary>
        /// The framework's own technology manager of that name (MSAA, UIA): those are Windows accessibility
        /// and are not served here, so there is none.
        /// </summary>
        public static UITechnologyManager GetCoreTechnologyManager(string technologyName)
        {
            return null;
        }
    }

    /// <summary>The mouse, as playback drives it: the pointer is moved; clicks are not sent here.</summary>
    public static class Mouse
    {
        public static void Hover(UITestControl control)
        {
            var element = (IUITechnologyElement)control.GetProperty(UITestControl.PropertyNames.UITechnologyElement);
            int left, top, width, height;
            element.GetBoundingRectangle(out left, out top, out width, out height);
            Cursor.Position = new Point(left + width / 2, top + height / 2);
        }

        /// <exception cref="NotSupportedException">Input is not sent to windows here.</exception>
        public static void Click()
        {
            throw new NotSupportedException("Mouse clicks are not sent to windows here.");
        }
    }

    public static class Keyboard { }
}
