// Stand-in for Visual Studio's Coded UI test framework: Microsoft.VisualStudio.TestTools.UITest.Common,
// the actions the recorder puts on the action stack that an extension's filters rewrite.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using Microsoft.VisualStudio.TestTools.UITest.Extension;

namespace Microsoft.VisualStudio.TestTools.UITest.Common
{
    /// <summary>One recorded step on an element.</summary>
    public abstract class UITestAction
    {
        readonly Dictionary<string, object> tags = new Dictionary<string, object>();

        public UITechnologyElement UIElement { get; set; }
        public string Comment { get; set; }
        public string ValueAsString { get; set; }
        public bool NeedFiltering { get; set; } = true;
        public IDictionary<string, object> Tags { get { return tags; } }
    }

    public abstract class InputAction : UITestAction { }

    public enum MouseActionType { Click, DoubleClick, Hover, ButtonDown, ButtonUp, MouseDown, MouseUp, MouseClick, MouseDoubleClick, MouseDrag, LeftClick, LeftDrag, RightClick, WheelRotate }

    public class MouseAction : InputAction
    {
        public MouseAction(MouseButtons mouseButton, MouseActionType actionType) : this(null, mouseButton, actionType) { }

        public MouseAction(UITechnologyElement uiElement, MouseButtons mouseButton, MouseActionType actionType)
        {
            UIElement = uiElement;
            MouseButton = mouseButton;
            ActionType = actionType;
        }

        public MouseButtons MouseButton { get; set; }
        public MouseActionType ActionType { get; set; }
        public Point Location { get; set; }
    }

    /// <summary>Keys typed into an element.</summary>
    public class SendKeysAction : InputAction
    {
        public SendKeysAction(UITechnologyElement uiElement)
        {
            UIElement = uiElement;
        }

        public string Text { get; set; }
        public EncryptionInformation TextValue { get; set; }
    }

    /// <summary>A typed text, kept plain or marked to be encrypted in the generated test.</summary>
    public class EncryptionInformation
    {
        public EncryptionInformation(string value, bool encrypted)
        {
            Value = value;
            Encrypted = encrypted;
        }

        public string Value { get; private set; }
        public bool Encrypted { get; private set; }
    }

    /// <summary>A value set on an element in one step; the value is kept as its invariant text.</summary>
    public class SetValueAction : InputAction
    {
        public SetValueAction(UITechnologyElement uiElement, object value)
        {
            UIElement = uiElement;
            ValueAsString = Convert.ToString(value, CultureInfo.InvariantCulture);
        }
    }

    /// <summary>The mouse dragged on an element by an offset.</summary>
    public class DragAction : InputAction
    {
        public MouseButtons MouseButton { get; set; }
        public Point MoveBy { get; set; }
    }

    /// <summary>The mouse dragged from one element and released on another.</summary>
    public class DragDropAction : InputAction
    {
        public MouseButtons MouseButton { get; set; }
        public UITechnologyElement TargetElement { get; set; }
        public Point StopLocation { get; set; }
    }

    /// <summary>The recorded steps, newest on top; an action filter reads and rewrites them.</summary>
    public interface IUITestActionStack
    {
        int Count { get; }
        UITestAction Peek();
        UITestAction Peek(int index);
        UITestAction Pop();
        UITestAction Pop(int index);
        void Push(UITestAction action);
    }

    public static class ToolTipFilter
    {
        /// <summary>The name of the property the tool-tip filter reads the target view from.</summary>
        public const string TargetViewNameProperty = "TargetViewName";
    }
}
