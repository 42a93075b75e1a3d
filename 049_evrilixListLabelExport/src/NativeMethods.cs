using System;
using System.Runtime.InteropServices;
using System.Text;

namespace evrilix.ListLabel.Export
{
    /// <summary>
    /// The Windows calls through which the add-in finds an assembly that lies beside the host's
    /// modules.
    /// </summary>
    internal static class NativeMethods
    {
        [DllImport("kernel32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        internal static extern IntPtr LoadLibrary(string fileName);

        [DllImport("kernel32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        internal static extern int GetModuleFileName(IntPtr module, StringBuilder fileName, int size);
    }

    /// <summary>
    /// The engine's progress window, handed in by the host through SetProgressManager.
    /// </summary>
    public interface ILlProgressManager
    {
        void AddProgressSection(int size, ref int sectionId);
        void SetProgress(int sectionId, int percent, string text);
    }
}
