using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.Remoting;
using System.Threading;
using System.Windows.Forms;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;

namespace DevExpress.CodedUIExtension {
    /// <summary>
    /// Helpers the elements, filters and providers share: the windows of the program under test, its
    /// DevExpress assemblies, and the names the elements are built from. The windows are those of this
    /// process's forms and controls, found through Windows Forms (the IPC connection serves them).
    /// </summary>
    public static class Utilities {
        static string devExpressAssembliesFolder;

        /// <summary>
        /// The text between the first <paramref name="start"/> and the first <paramref name="end"/> after it, e.g.
        /// "[View]gridView1[Row]3[Column]Name" between "[Row]" and "[Column]" gives "3". A null start means from the
        /// beginning, a null end to the end; a marker that is not there gives null.
        /// </summary>
        public static string GetStringBetweenTwoSubstrings(string text, string start, string end) {
            if(text == null)
                return null;
            int from = 0;
            if(start != null) {
                int startIndex = text.IndexOf(start, StringComparison.Ordinal);
                if(startIndex < 0)
                    return null;
                from = startIndex + start.Length;
            }
            int to = text.Length;
            if(end != null) {
                to = text.IndexOf(end, from, StringComparison.Ordinal);
                if(to < 0)
                    return null;
            }
            return text.Substring(from, to - from);
        }

        /// <summary>Whether the element's window is still there.</summary>
        public static bool IsElementAlive(UITechnologyElement element) {
            if(element == null)
                return false;
            Control control = Control.FromHandle(element.WindowHandle);
            return control != null && !control.IsDisposed;
        }

        /// <summary>Gives the program under test the time to handle what it was sent, letting its windows work meanwhile.</summary>
        public static void WaitForApplication(int milliseconds) {
            var watch = Stopwatch.StartNew();
            do {
                Application.DoEvents();
                Thread.Sleep(Math.Min(10, milliseconds));
            } while(watch.ElapsedMilliseconds < milliseconds);
        }

        /// <summary>The number of the DevExpress control kind behind the window (a DXControlsSupported value), or 0 for any other window.</summary>
        public static int GetDXControlNumber(IntPtr windowHandle) {
            try {
                return IpcConnectionHelper.GetRemoteObject(windowHandle).GetDXControlNumber(windowHandle);
            } catch(RemotingException) {
                return 0;
            }
        }

        /// <summary>Whether a DevExpress assembly other than this extension is loaded.</summary>
        public static bool AreDevExpressAssembliesLoaded {
            get { return AppDomain.CurrentDomain.GetAssemblies().Any(a => a != typeof(Utilities).Assembly && a.GetName().Name.StartsWith("DevExpress.", StringComparison.Ordinal)); }
        }

        /// <summary>Loads the DevExpress assemblies that lie beside the program that owns the window, once.</summary>
        public static void LoadDevExpressAssemblies(IntPtr windowHandle) {
            if(AreDevExpressAssembliesLoaded || GetProcessId(windowHandle) == 0)
                return;
            devExpressAssembliesFolder = Path.GetDirectoryName(Process.GetProcessById(GetProcessId(windowHandle)).MainModule.FileName);
            LoadDevExpressAssemblies();
        }

        /// <summary>Loads the DevExpress assemblies of the program last seen, if they are not loaded yet.</summary>
        public static void LoadDevExpressAssemblies() {
            if(AreDevExpressAssembliesLoaded || devExpressAssembliesFolder == null)
                return;
            foreach(string file in Directory.GetFiles(devExpressAssembliesFolder, "DevExpress*.dll"))
                Assembly.LoadFrom(file);
        }

        /// <summary>The innermost visible control of this process under a point of the screen, or zero.</summary>
        public static IntPtr WindowFromPoint(int pointX, int pointY) {
            var point = new Point(pointX, pointY);
            Form form = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Visible && f.Bounds.Contains(point));
            if(form == null)
                return IntPtr.Zero;
            Control control = form;
            for(Control child; (child = control.GetChildAtPoint(control.PointToClient(point), GetChildAtPointSkip.Invisible)) != null;)
                control = child;
            return control.Handle;
        }

        /// <summary>The desktop window: none is known here (zero).</summary>
        public static IntPtr GetDesktopWindow() {
            return IntPtr.Zero;
        }

        /// <summary>The window's bounds on the screen; false when there is no such window.</summary>
        public static bool GetWindowBounds(IntPtr windowHandle, out int left, out int top, out int width, out int height) {
            left = top = width = height = 0;
            Control control = Control.FromHandle(windowHandle);
            if(control == null || control.IsDisposed)
                return false;
            Rectangle bounds = control.Parent == null ? control.Bounds : control.Parent.RectangleToScreen(control.Bounds);
            left = bounds.Left;
            top = bounds.Top;
            width = bounds.Width;
            height = bounds.Height;
            return true;
        }

        public static bool IsTopLevelWindow(IntPtr windowHandle) {
            Control control = Control.FromHandle(windowHandle);
            return control != null && control.Parent == null;
        }

        public static IntPtr GetTopLevelControlHandle(IntPtr windowHandle) {
            Control control = Control.FromHandle(windowHandle);
            if(control == null)
                return IntPtr.Zero;
            return (control.TopLevelControl ?? control).Handle;
        }

        /// <summary>The process that owns the window, or 0 when it is no window of a program this connection serves.</summary>
        public static int GetProcessId(IntPtr windowHandle) {
            return Control.FromHandle(windowHandle) == null ? 0 : Process.GetCurrentProcess().Id;
        }

        /// <summary>The open windows that are DevExpress controls, each with the number of its kind.</summary>
        public static Dictionary<IntPtr, int> GetDXWindowHandles() {
            var windows = new Dictionary<IntPtr, int>();
            foreach(Form form in Application.OpenForms.Cast<Form>().ToArray()) {
                int number = GetDXControlNumber(form.Handle);
                if(number > 0)
                    windows.Add(form.Handle, number);
            }
            return windows;
        }

        /// <summary>The window of the nearest DevExpress control that holds this one, or zero.</summary>
        public static IntPtr GetDXElementParentHandle(IntPtr windowHandle) {
            int hierarchyLevel;
            return IpcConnectionHelper.GetRemoteObject(windowHandle).GetParentHandle(windowHandle, out hierarchyLevel);
        }

        /// <summary>Whether Windows is Vista or later, where DevExpress draws its calendars the Vista way.</summary>
        public static bool IsVista {
            get { return Environment.OSVersion.Platform == PlatformID.Win32NT && Environment.OSVersion.Version.Major >= 6; }
        }

        public static bool IsGuid(string text) {
            Guid guid;
            return Guid.TryParse(text, out guid);
        }
    }
}
