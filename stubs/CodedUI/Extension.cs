// Stand-in for Visual Studio's Coded UI test framework: Microsoft.VisualStudio.TestTools.UITest.Extension,
// the contracts an extension package implements (technology element and manager, property provider,
// action filter, the package itself) and the query conditions the playback engine hands to them.
// The engine that records and replays tests is not rebuilt; the conditions parse, print and match.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Windows.Forms;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITesting;

namespace Microsoft.VisualStudio.TestTools.UITest.Extension
{
    /// <summary>
    /// Declares the contracts a Coded UI extension implements as abstract members with no
    /// behaviour, and a query-condition model that does work. An AndCondition matches only when
    /// every part matches, and one with no parts matches any element. A PropertyCondition turns the
    /// element's property and its own value into invariant text and compares them whole or as a
    /// substring. GetPropertyValue returns the first non-null value any part asks of a name, and
    /// PropertyCondition compares names case-insensitively. AndCondition.Parse reads the form
    /// ToString prints, Name='a' &amp;&amp; ClassName~'b' with quotes doubled, and throws
    /// ArgumentException on anything else.
    /// </summary>
    public interface IUITechnologyElement
    {
        string TechnologyName { get; }
        IntPtr WindowHandle { get; }
        string ClassName { get; }
        string Name { get; }
        string FriendlyName { get; }
        string ControlTypeName { get; }
        IQueryElement QueryId { get; }
        object GetPropertyValue(string propertyName);
        void GetBoundingRectangle(out int left, out int top, out int width, out int height);
        bool Equals(IUITechnologyElement element);
    }

    /// <summary>An element of one UI technology, as the framework sees it; an extension derives from it.</summary>
    public abstract class UITechnologyElement : IUITechnologyElement
    {
        public abstract string TechnologyName { get; }
        public abstract UITechnologyManager TechnologyManager { get; }
        public abstract IntPtr WindowHandle { get; }
        public abstract string ClassName { get; }
        public abstract string Name { get; }
        public abstract string FriendlyName { get; }
        public abstract string ControlTypeName { get; }
        public abstract int ChildIndex { get; }
        public abstract bool IsLeafNode { get; }
        public abstract bool IsPassword { get; }
        public abstract bool IsTreeSwitchingRequired { get; }
        public abstract object NativeElement { get; }
        public abstract IQueryElement QueryId { get; }
        public abstract IUITechnologyElement SwitchingElement { get; set; }
        public abstract UITechnologyElement TopLevelElement { get; set; }
        public abstract string Value { get; set; }
        public abstract object GetPropertyValue(string propertyName);
        public abstract object GetNativeControlType(NativeControlTypeKind nativeControlTypeKind);
        public abstract AccessibleStates GetRequestedState(AccessibleStates requestedState);
        public abstract bool GetRightToLeftProperty(RightToLeftKind rightToLeftKind);
        public abstract void GetBoundingRectangle(out int left, out int top, out int width, out int height);
        public abstract void GetClickablePoint(out int pointX, out int pointY);
        public abstract void CacheProperties();
        public abstract bool Equals(IUITechnologyElement element);
        public abstract bool InitializeProgrammaticScroll();
        public abstract void ScrollProgrammatically(ScrollDirection scrollDirection, ScrollAmount scrollAmount);
        public abstract int GetScrolledPercentage(ScrollDirection scrollDirection, IUITechnologyElement scrollElement);
        public abstract void EnsureVisibleByScrolling(int pointX, int pointY, ref int outpointX, ref int outpointY);
        public abstract string GetQueryIdForRelatedElement(UITestElementKind relatedElement, object additionalInfo, out int maxDepth);
        public abstract void InvokeProgrammaticAction(ProgrammaticActionOption programmaticActionOption);
        public abstract void SetFocus();
        public abstract void WaitForReady();
    }

    /// <summary>Finds and wraps the elements of one UI technology for the framework.</summary>
    public abstract class UITechnologyManager
    {
        readonly Dictionary<UITechnologyManagerProperty, object> properties = new Dictionary<UITechnologyManagerProperty, object>();

        public abstract string TechnologyName { get; }
        public abstract int GetControlSupportLevel(IntPtr windowHandle);
        public abstract IUITechnologyElement GetFocusedElement(IntPtr windowHandle);
        public abstract IUITechnologyElement GetElementFromPoint(int pointX, int pointY);
        public abstract IUITechnologyElement GetElementFromWindowHandle(IntPtr windowHandle);
        public abstract IUITechnologyElement GetElementFromNativeElement(object nativeElement);
        public abstract IUITechnologyElement ConvertToThisTechnology(IUITechnologyElement elementToConvert, out int supportLevel);
        public abstract string ParseQueryId(string queryElement, out object parsedQueryIdCookie);
        public abstract bool MatchElement(IUITechnologyElement element, object parsedQueryIdCookie, out bool useEngine);
        public abstract IEnumerator GetChildren(IUITechnologyElement element, object parsedQueryIdCookie);
        public abstract object[] Search(object parsedQueryIdCookie, IUITechnologyElement element, int maxDepth);
        public abstract IUITechnologyElement GetParent(IUITechnologyElement element);
        public abstract IUITechnologyElement GetNextSibling(IUITechnologyElement element);
        public abstract IUITechnologyElement GetPreviousSibling(IUITechnologyElement element);
        public abstract ILastInvocationInfo GetLastInvocationInfo();
        public abstract void CancelStep();
        public abstract bool AddEventHandler(IUITechnologyElement element, UITestEventType eventType, IUITestEventNotify eventSink);
        public abstract bool RemoveEventHandler(IUITechnologyElement element, UITestEventType eventType, IUITestEventNotify eventSink);
        public abstract bool AddGlobalEventHandler(UITestEventType eventType, IUITestEventNotify eventSink);
        public abstract bool RemoveGlobalEventHandler(UITestEventType eventType, IUITestEventNotify eventSink);
        public abstract IUISynchronizationWaiter GetSynchronizationWaiter(IUITechnologyElement element, UITestEventType eventType);
        public abstract void ProcessMouseEnter(IntPtr handle);
        public abstract void StartSession(bool recordingSession);
        public abstract void StopSession();

        /// <summary>A setting of the manager that the playback engine reads.</summary>
        protected void SetTechnologyManagerProperty(UITechnologyManagerProperty propertyName, object propertyValue)
        {
            properties[propertyName] = propertyValue;
        }
    }

    public enum UITechnologyManagerProperty { UseNativeEngine, NeedWindowHandle, NeedsBroadImplicitWait, InspectingMode }

    /// <summary>Reads and writes the properties of the controls of one technology.</summary>
    public abstract class UITestPropertyProvider
    {
        public abstract int GetControlSupportLevel(UITestControl uiTestControl);
        public abstract ICollection<string> GetPropertyNames(UITestControl uiTestControl);
        public abstract UITestPropertyDescriptor GetPropertyDescriptor(UITestControl uiTestControl, string propertyName);
        public abstract object GetPropertyValue(UITestControl uiTestControl, string propertyName);
        public abstract void SetPropertyValue(UITestControl uiTestControl, string propertyName, object propertyValue);
        public abstract Type GetSpecializedClass(UITestControl uiTestControl);
        public abstract Type GetPropertyNamesClassType(UITestControl uiTestControl);
        public abstract string[] GetPredefinedSearchProperties(Type specializedClassType);
        public abstract string GetPropertyForAction(UITestControl uiTestControl, UITestAction action);
        public abstract string[] GetPropertyForControlState(UITestControl uiTestControl, ControlStates uiState, out bool[] stateValues);
    }

    [Flags]
    public enum UITestPropertyAttributes { None = 0, Readable = 1, Writable = 2, Searchable = 4 }

    public class UITestPropertyDescriptor
    {
        public UITestPropertyDescriptor(Type dataType, UITestPropertyAttributes attributes)
        {
            DataType = dataType;
            Attributes = attributes;
        }

        public Type DataType { get; private set; }
        public UITestPropertyAttributes Attributes { get; private set; }
    }

    /// <summary>Rewrites the stack of recorded actions before the framework turns them into code.</summary>
    public abstract class UITestActionFilter
    {
        public abstract string Name { get; }
        public abstract string Group { get; }
        public abstract bool Enabled { get; }
        public abstract bool ApplyTimeout { get; }
        public abstract UITestActionFilterCategory Category { get; }
        public abstract UITestActionFilterType FilterType { get; }
        public abstract bool ProcessRule(IUITestActionStack actionStack);
    }

    public enum UITestActionFilterCategory { PostGeneral }
    public enum UITestActionFilterType { Unary }

    /// <summary>The entry point of an extension assembly: it hands out the extension's services.</summary>
    public abstract class UITestExtensionPackage : IDisposable
    {
        public abstract object GetService(Type serviceType);
        public abstract string PackageName { get; }
        public abstract string PackageDescription { get; }
        public abstract string PackageVendor { get; }
        public abstract Version PackageVersion { get; }
        public abstract Version VSVersion { get; }
        public abstract void Dispose();
    }

    public interface IQueryElement
    {
        IQueryCondition Condition { get; set; }
        string[] SearchConfigurations { get; set; }
        UITechnologyElement Ancestor { get; set; }
    }

    public class QueryElement : IQueryElement
    {
        public IQueryCondition Condition { get; set; }
        public string[] SearchConfigurations { get; set; }
        public UITechnologyElement Ancestor { get; set; }
    }

    public interface IQueryCondition
    {
        IQueryCondition[] Conditions { get; set; }
        object GetPropertyValue(string propertyName);
        bool Match(IUITechnologyElement element);
    }

    public abstract class QueryCondition : IQueryCondition
    {
        public virtual IQueryCondition[] Conditions { get; set; }

        /// <summary>The value this condition (or one of its parts) asks of the named property, or null.</summary>
        public virtual object GetPropertyValue(string propertyName)
        {
            if (Conditions != null)
                foreach (IQueryCondition condition in Conditions)
                {
                    object value = condition.GetPropertyValue(propertyName);
                    if (value != null)
                        return value;
                }
            return null;
        }

        public abstract bool Match(IUITechnologyElement element);
    }

    /// <summary>
    /// All of its conditions hold. Printed as "Name='a' && ClassName~'b'" ('=' equal to, '~' contains,
    /// a quote inside a value doubled), and parsed back from that form.
    /// </summary>
    public class AndCondition : QueryCondition
    {
        public AndCondition() { }

        public AndCondition(params IQueryCondition[] conditions)
        {
            Conditions = conditions;
        }

        public override bool Match(IUITechnologyElement element)
        {
            if (Conditions != null)
                foreach (IQueryCondition condition in Conditions)
                    if (!condition.Match(element))
                        return false;
            return true;
        }

        public override string ToString()
        {
            var parts = new List<string>();
            if (Conditions != null)
                foreach (IQueryCondition condition in Conditions)
                    parts.Add(condition.ToString());
            return string.Join(" && ", parts);
        }

        /// <exception cref="ArgumentException">The text is not a list of property conditions.</exception>
        public static IQueryCondition Parse(string queryElement)
        {
            if (queryElement == null)
                throw new ArgumentException("No query.");
            var conditions = new List<IQueryCondition>();
            int position = 0;
            while (true)
            {
                while (position < queryElement.Length && queryElement[position] == ' ') position++;
                int nameStart = position;
                while (position < queryElement.Length && (char.IsLetterOrDigit(queryElement[position]) || queryElement[position] == '_')) position++;
                if (position == nameStart || position + 1 >= queryElement.Length || queryElement[position + 1] != '\'')
                    throw new ArgumentException("Not a property condition at " + nameStart + ": " + queryElement);
                string name = queryElement.Substring(nameStart, position - nameStart);
                char op = queryElement[position];
                if (op != '=' && op != '~')
                    throw new ArgumentException("Unknown operator '" + op + "' in " + queryElement);
                position += 2;
                var value = new StringBuilder();
                while (true)
                {
                    if (position >= queryElement.Length)
                        throw new ArgumentException("Unterminated value in " + queryElement);
                    if (queryElement[position] == '\'')
                    {
                        if (position + 1 < queryElement.Length && queryElement[position + 1] == '\'') { value.Append('\''); position += 2; continue; }
                        position++;
                        break;
                    }
                    value.Append(queryElement[position++]);
                }
                conditions.Add(new PropertyCondition(name, value.ToString(), op == '=' ? PropertyConditionOperator.EqualTo : PropertyConditionOperator.Contains));
                while (position < queryElement.Length && queryElement[position] == ' ') position++;
                if (position == queryElement.Length)
                    break;
                if (string.CompareOrdinal(queryElement, position, "&&", 0, 2) != 0)
                    throw new ArgumentException("Expected && at " + position + ": " + queryElement);
                position += 2;
            }
            return new AndCondition(conditions.ToArray());
        }
    }

    public enum PropertyConditionOperator { EqualTo, Contains }

    /// <summary>One property of the element equals, or contains, a value.</summary>
    public class PropertyCondition : QueryCondition
    {
        public PropertyCondition(string propertyName, object value) : this(propertyName, value, PropertyConditionOperator.EqualTo) { }

        public PropertyCondition(string propertyName, object value, PropertyConditionOperator conditionOperator)
        {
            PropertyName = propertyName;
            Value = value;
            PropertyOperator = conditionOperator;
        }

        public string PropertyName { get; set; }
        public object Value { get; set; }
        public PropertyConditionOperator PropertyOperator { get; set; }

        public override object GetPropertyValue(string propertyName)
        {
            return string.Equals(propertyName, PropertyName, StringComparison.OrdinalIgnoreCase) ? Value : null;
        }

        public override bool Match(IUITechnologyElement element)
        {
            object actual = element.GetPropertyValue(PropertyName);
            string actualText = Convert.ToString(actual, CultureInfo.InvariantCulture);
            string expectedText = Convert.ToString(Value, CultureInfo.InvariantCulture);
            if (actualText == null || expectedText == null)
                return actualText == expectedText;
            return PropertyOperator == PropertyConditionOperator.Contains ? actualText.Contains(expectedText) : actualText == expectedText;
        }

        public override string ToString()
        {
            string text = Convert.ToString(Value, CultureInfo.InvariantCulture) ?? string.Empty;
            return PropertyName + (PropertyOperator == PropertyConditionOperator.EqualTo ? "='" : "~'") + text.Replace("'", "''") + "'";
        }
    }

    public enum UITestEventType { }
    public interface IUITestEventNotify { }

    public interface IUISynchronizationWaiter { }
    public interface ILastInvocationInfo { }

    [Flags]
    public enum ControlStates : long { None = 0, Checked = 1, Unchecked = 2 }

    public enum ScrollDirection { }
    public enum ScrollAmount { }
    public enum UITestElementKind { }
    public enum ProgrammaticActionOption { }
    public enum NativeControlTypeKind { ControlType }
    public enum RightToLeftKind { }

    public class UITestException : Exception
    {
        public UITestException() { }
        public UITestException(string message) : base(message) { }
    }

    public class PlaybackFailureException : UITestException
    {
        public PlaybackFailureException() { }
        public PlaybackFailureException(string message) : base(message) { }
    }

    public class UITestControlNotFoundException : UITestException
    {
        public UITestControlNotFoundException() { }
        public UITestControlNotFoundException(string message) : base(message) { }
    }
}
