/*
 * These tests load the DevExpress Coded UI extension package in this process, on a form that is
 * never shown. The form holds a DevExpress TextEdit and a plain WinForms TextBox. Each window
 * handle is created when its Handle is first read. The tests get the technology manager and other
 * services from the package and exercise them. They check support levels, elements read from
 * window handles, query matching, the action filter, tree list element parents and the string
 * helper for grid cell names.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using DevExpress.CodedUIExtension;
using DevExpress.Utils.CodedUISupport;
using DevExpress.XtraEditors;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Xunit;

namespace CYSADEX.Tests.CodedUI
{
    /// <summary>The Coded UI extension as the test framework loads it, on a window of DevExpress editors in this process.</summary>
    public class CodedUIExtensionTests : IDisposable
    {
        readonly Form form = new Form { Name = "customerForm" };
        readonly TextEdit cityEdit = new TextEdit { Name = "cityEdit" };
        readonly TextBox noteBox = new TextBox { Name = "noteBox" };
        /// <summary>
        /// Every service below is asked of this one package instance.
        /// </summary>
        readonly DevExpressExtensionPackagev22_2 package = new DevExpressExtensionPackagev22_2();

        public CodedUIExtensionTests()
        {
            form.Controls.Add(cityEdit);
            form.Controls.Add(noteBox);
            // This is the value the element test expects to read back as Text.
            cityEdit.EditValue = "Stuttgart";
        }

        /// <summary>
        /// xUnit builds a new instance of this class for each test and disposes it afterwards, so
        /// no test sees controls added by another.
        /// </summary>
        public void Dispose() => form.Dispose();

        /// <summary>
        /// Each read asks the package again; the first test shows that the same manager comes back
        /// every time.
        /// </summary>
        UITechnologyManager Manager => (UITechnologyManager)package.GetService(typeof(UITechnologyManager));

        [Fact]
        public void Package_GivesItsThreeServices_TheSameOnEachRequest()
        {
            Assert.IsType<DXPropertyProvider>(package.GetService(typeof(UITestPropertyProvider)));
            // The action filter's type is checked only by its name.
            Assert.Equal("DXActionFilter", package.GetService(typeof(UITestActionFilter)).GetType().Name);
            Assert.IsType<DXTechnologyManager>(Manager);
            Assert.Same(Manager, package.GetService(typeof(UITechnologyManager)));
            // A service type the package does not offer gives null.
            Assert.Null(package.GetService(typeof(string)));
        }

        [Fact]
        public void TechnologyManager_SupportsTheDevExpressWindowOnly()
        {
            // A DevExpress editor gets level 200, while the plain TextBox gets 0, which means not
            // supported.
            Assert.Equal(200, Manager.GetControlSupportLevel(cityEdit.Handle));
            Assert.Equal(0, Manager.GetControlSupportLevel(noteBox.Handle));
        }

        [Fact]
        public void Element_ReadsTheEditorsPropertiesFromTheControl()
        {
            var element = Assert.IsType<TextEditTechnologyElement>(Manager.GetElementFromWindowHandle(cityEdit.Handle));
            Assert.Equal("TextEdit", element.ClassName);
            Assert.Equal("cityEdit", element.Name);
            Assert.Equal("Stuttgart", element.GetPropertyValue("Text"));
            // The element reads Text from the control each time, so a change to EditValue after
            // the element was made shows up at once.
            cityEdit.EditValue = "Ulm";
            Assert.Equal("Ulm", element.GetPropertyValue("Text"));
        }

        [Fact]
        public void LabelAccessKey_IsTheLetterAfterTheAmpersand_AndNoneForATrailingOne()
        {
            // The access key is the letter after the ampersand, so "&City" gives "Alt+C". A
            // trailing ampersand has no letter after it, so the key is "None".
            var label = new LabelControl { Name = "cityLabel", Text = "&City" };
            form.Controls.Add(label);
            var element = Assert.IsType<LabelControlTechnologyElement>(Manager.GetElementFromWindowHandle(label.Handle));
            Assert.Equal("Alt+C", element.GetPropertyValue("AccessKey"));
            label.Text = "City&";
            Assert.Equal("None", element.GetPropertyValue("AccessKey"));
        }

        [Fact]
        public void Element_OfTwoEditorsOfOneName_IsNamedWithItsIndex()
        {
            var panel = new PanelControl { Name = "addressPanel" };
            var first = new TextEdit { Name = "streetEdit" };
            var second = new TextEdit { Name = "streetEdit" };
            panel.Controls.Add(first);
            panel.Controls.Add(second);
            form.Controls.Add(panel);
            // Siblings of one name are told apart by an index suffix, in the order they were added
            // to the panel.
            Assert.Equal("streetEdit[0]", ((DXTechnologyElement)Manager.GetElementFromWindowHandle(first.Handle)).Name);
            Assert.Equal("streetEdit[1]", ((DXTechnologyElement)Manager.GetElementFromWindowHandle(second.Handle)).Name);
        }

        [Fact]
        public void ParsedQuery_MatchesTheElementByNameAndClass_AndAMalformedOneIsLeftToTheEngine()
        {
            var element = Manager.GetElementFromWindowHandle(cityEdit.Handle);
            object cookie;
            bool useEngine;
            // A well-formed query gives a cookie that the manager matches itself, so useEngine
            // stays false. The same cookie shape with another name does not match.
            Manager.ParseQueryId("Name='cityEdit' && ClassName='TextEdit'", out cookie);
            Assert.True(Manager.MatchElement(element, cookie, out useEngine));
            Assert.False(useEngine);
            Manager.ParseQueryId("Name='streetEdit' && ClassName='TextEdit'", out cookie);
            Assert.False(Manager.MatchElement(element, cookie, out useEngine));
            // A query without quotes is returned unchanged with a null cookie. Matching on that
            // cookie fails and sets useEngine, which leaves the decision to the test engine.
            Assert.Equal("Name=cityEdit", Manager.ParseQueryId("Name=cityEdit", out cookie));
            Assert.Null(cookie);
            Assert.False(Manager.MatchElement(element, cookie, out useEngine));
            Assert.True(useEngine);
        }

        [Fact]
        public void ActionFilter_LeavesAKeyPressOnAPrintMarginAsRecorded()
        {
            // The margin element only needs a parent element built on some window handle; the
            // editor's handle serves here.
            var margin = new PrintControlMarginTechnologyElement(new PrintViewControlTechnologyElement(cityEdit.Handle), "Left");
            var keys = new SendKeysAction(margin) { Text = "{Left}" };
            var stack = new ActionStack();
            stack.Push(keys);
            ((UITestActionFilter)package.GetService(typeof(UITestActionFilter))).ProcessRule(stack);
            // The filter's rule neither replaced nor removed the key press: the stack still holds
            // exactly one action, the same one.
            Assert.Same(keys, stack.Peek());
            Assert.Equal(1, stack.Count);
        }

        /// <summary>
        /// A column's filter button under the pointer hangs under that column's header, whose
        /// remote lookups name a column header as the header found by its name does.
        /// </summary>
        [Fact]
        public void FilterButtonUnderThePointer_HangsUnderItsColumnsHeader()
        {
            var treeList = new TreeListTechnologyElement(cityEdit.Handle);
            // The button is built only from element info, with the column name "Price", so no real
            // tree list is needed behind the handle.
            var button = new TreeListColumnFilterButtonTechnologyElement(treeList, new TreeListElementInfo { ElementType = TreeListElements.ColumnFilterButton, ColumnName = "Price" });

            var header = Assert.IsType<TreeListColumnHeaderTechnologyElement>(button.Parent);
            Assert.Equal("Price", header.ElementInfo.ColumnName);
            // The parent has the element type of a header built directly from the column name.
            Assert.Equal(new TreeListColumnHeaderTechnologyElement(treeList, "Price").ElementInfo.ElementType, header.ElementInfo.ElementType);
        }

        /// <summary>The recorder's action stack, newest on top.</summary>
        class ActionStack : IUITestActionStack
        {
            readonly List<UITestAction> actions = new List<UITestAction>();
            public int Count => actions.Count;
            public UITestAction Peek() => Peek(0);
            /// <summary>
            /// The newest action is at the end of the list and the index counts down from the top.
            /// With three actions, Peek(0) is actions[2] and Peek(2) is actions[0].
            /// </summary>
            public UITestAction Peek(int index) => actions[actions.Count - 1 - index];
            public UITestAction Pop() => Pop(0);
            public UITestAction Pop(int index) { var action = Peek(index); actions.RemoveAt(actions.Count - 1 - index); return action; }
            public void Push(UITestAction action) => actions.Add(action);
        }

        [Fact]
        public void GetStringBetweenTwoSubstrings_TakesAGridCellNameApart()
        {
            const string cell = "[View]gridView1[Row]3[Column]Price";
            // The text between the two markers is returned. A null end marker takes the rest of
            // the string, and a null start marker takes it from the beginning.
            Assert.Equal("gridView1", Utilities.GetStringBetweenTwoSubstrings(cell, "[View]", "[Row]"));
            Assert.Equal("3", Utilities.GetStringBetweenTwoSubstrings(cell, "[Row]", "[Column]"));
            Assert.Equal("Price", Utilities.GetStringBetweenTwoSubstrings(cell, "[Column]", null));
            Assert.Equal("[View]gridView1", Utilities.GetStringBetweenTwoSubstrings(cell, null, "[Row]"));
            // A start marker that does not occur in the string gives null.
            Assert.Null(Utilities.GetStringBetweenTwoSubstrings(cell, "[BandName]", null));
        }
    }
}
