// Stand-in for the external VDI 3805 viewer program that the product viewer (VdiControl) starts.
// The real viewer renders the product geometry in the window it is given; this one shows a plain
// window that lists the file, view point and language it was sent, and the number of records in
// the file. It reads the same commands, one a line on its standard input:
// LOAD;file;detail;viewpoint;language, POSITION;x;y;width;height, LANGUAGE;language and CLOSE.
// It sets its window into the window whose handle it is started with (under Mono an X11 window, in
// whose client area POSITION places it) and stays hidden until a file is loaded.
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;

namespace VdiViewer
{
    static class Program
    {
        [STAThread]
        static void Main(string[] args)
        {
            Application.EnableVisualStyles();
            var form = new ViewerForm();
            var handle = form.Handle; // the window exists, hidden, before the first command
            if (args.Length > 0 && long.TryParse(args[0], out var parent) && parent != 0) X11.SetParent(handle, new IntPtr(parent));
            var reader = new Thread(() =>
            {
                string line;
                while ((line = Console.In.ReadLine()) != null)
                {
                    var command = line;
                    if (form.IsHandleCreated) form.BeginInvoke(new Action(() => form.Execute(command)));
                    if (command == "CLOSE") return;
                }
                if (form.IsHandleCreated) form.BeginInvoke(new Action(Application.ExitThread));
            }) { IsBackground = true };
            form.FormClosed += (s, e) => Application.ExitThread();
            reader.Start();
            Application.Run();
        }
    }

    // The window set into another program's window, as SetParent does on Windows: its top-level X11 window
    // (the one below the root) takes that window as its parent.
    static class X11
    {
        [DllImport("libX11")] static extern IntPtr XOpenDisplay(IntPtr name);
        [DllImport("libX11")] static extern int XQueryTree(IntPtr display, IntPtr w, out IntPtr root, out IntPtr parent, out IntPtr children, out int count);
        [DllImport("libX11")] static extern int XFree(IntPtr data);
        [DllImport("libX11")] static extern int XReparentWindow(IntPtr display, IntPtr w, IntPtr parent, int x, int y);
        [DllImport("libX11")] static extern int XFlush(IntPtr display);

        public static void SetParent(IntPtr window, IntPtr parent)
        {
            var display = XOpenDisplay(IntPtr.Zero);
            if (display == IntPtr.Zero) return;
            while (XQueryTree(display, window, out var root, out var up, out var children, out _) != 0)
            {
                if (children != IntPtr.Zero) XFree(children);
                if (up == root) break;
                window = up;
            }
            XReparentWindow(display, window, parent, 0, 0);
            XFlush(display);
        }
    }

    class ViewerForm : Form
    {
        readonly Label text = new Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter };
        string file = "", view = "", language = "";

        public ViewerForm()
        {
            Text = "VDI viewer";
            FormBorderStyle = FormBorderStyle.None;
            StartPosition = FormStartPosition.Manual;
            ShowInTaskbar = false;
            Size = new Size(400, 300);
            Controls.Add(text);
        }

        public void Execute(string command)
        {
            var parts = command.Split(';');
            switch (parts[0])
            {
                case "LOAD":
                    file = parts[1]; view = parts[3]; language = parts[4];
                    Show();
                    break;
                case "POSITION":
                    Bounds = new Rectangle(int.Parse(parts[1]), int.Parse(parts[2]), int.Parse(parts[3]), int.Parse(parts[4]));
                    break;
                case "LANGUAGE":
                    language = parts[1];
                    break;
                case "CLOSE":
                    Application.ExitThread();
                    return;
            }
            var records = File.Exists(file) ? File.ReadLines(file).Count(l => l.Length > 0) : 0;
            text.Text = string.Format("{0}\n{1} records\n{2}, {3}", Path.GetFileName(file), records, view, language);
        }
    }
}
