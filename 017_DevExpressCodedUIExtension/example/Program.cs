// Example of the host's part of the Coded UI extension: a window with a DevExpress text editor and a
// plain Windows Forms text box is shown (a Windows Forms form: an XtraForm's element needs the
// framework's MSAA technology manager, which is not served here); the extension package is asked for its three services as the
// Coded UI test framework asks for them; the technology manager rates its support for both windows and
// wraps the editor's window in an element, which reads the editor's class, name and text through the
// IPC connection; a grid cell's name is taken apart with Utilities.GetStringBetweenTwoSubstrings.
using System;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using Microsoft.VisualStudio.TestTools.UITest.Extension;

namespace DevExpress.CodedUIExtension.Example
{
    public static class Program
    {
        [STAThread]
        public static int Main(string[] args)
        {
            string city = args.Length > 0 ? args[0] : "Stuttgart";
            using (var form = new Form { Name = "customerForm", Text = "Customer", Width = 320, Height = 160 })
            {
                var cityEdit = new TextEdit { Name = "cityEdit", Left = 10, Top = 10, Width = 200 };
                var noteBox = new TextBox { Name = "noteBox", Left = 10, Top = 50, Width = 200 };
                form.Controls.Add(cityEdit);
                form.Controls.Add(noteBox);
                form.Show();
                cityEdit.EditValue = city;
                Application.DoEvents();

                var package = new DevExpressExtensionPackagev22_2();
                Console.WriteLine("Package: " + package.PackageName);
                foreach (Type service in new[] { typeof(UITestPropertyProvider), typeof(UITechnologyManager), typeof(UITestActionFilter) })
                    Console.WriteLine("  " + service.Name + " -> " + package.GetService(service).GetType().FullName);

                var manager = (UITechnologyManager)package.GetService(typeof(UITechnologyManager));
                Console.WriteLine("Technology: " + manager.TechnologyName);
                Console.WriteLine("  support for the " + cityEdit.GetType().Name + " window: " + manager.GetControlSupportLevel(cityEdit.Handle));
                Console.WriteLine("  support for the " + noteBox.GetType().Name + " window: " + manager.GetControlSupportLevel(noteBox.Handle));

                var element = (DXTechnologyElement)manager.GetElementFromWindowHandle(cityEdit.Handle);
                Console.WriteLine("Element " + element.GetType().Name + ": class " + element.ClassName + ", name " + element.Name + ", text " + element.GetPropertyValue("Text"));

                string cellName = "[View]gridView1[Row]3[Column]Price";
                Console.WriteLine("Cell " + cellName + ": view " + Utilities.GetStringBetweenTwoSubstrings(cellName, "[View]", "[Row]")
                    + ", row " + Utilities.GetStringBetweenTwoSubstrings(cellName, "[Row]", "[Column]")
                    + ", column " + Utilities.GetStringBetweenTwoSubstrings(cellName, "[Column]", null));
                form.Close();
            }
            return 0;
        }
    }
}
