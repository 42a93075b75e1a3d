// Stand-in for List & Label 23 (evrilix.ListLabel23): the preview-file storage calls of LlCore
// (LlStgsys*), working on the plain-text preview files this stand-in writes.
using System;
using System.Collections.Generic;
using System.IO;

namespace evrilix.ListLabel23
{
    public partial class LlCore
    {
        /// <summary>Opens a preview file and returns its handle.</summary>
        public IntPtr LlStgsysStorageOpen(string fileName, string tempPath, bool readOnly, bool jobs)
        {
            string file = Path.Combine(tempPath ?? string.Empty, fileName);
            if (!File.Exists(file))
                throw new ListLabelException("The preview file " + file + " does not exist.");
            return LlStorage.Open(this, file);
        }

        /// <summary>Appends the pages of the second preview file to the first.</summary>
        public int LlStgsysAppend(IntPtr storage, IntPtr storageToAppend)
        {
            File.AppendAllText(LlStorage.FileOf(storage), File.ReadAllText(LlStorage.FileOf(storageToAppend)));
            return 0;
        }

        public int LlStgsysGetPageCount(IntPtr storage) => LlTextJob.CountPages(File.ReadAllText(LlStorage.FileOf(storage)));

        public void LlStgsysStorageClose(IntPtr storage) => LlStorage.Close(storage);
    }

    internal static class LlStorage
    {
        private static readonly Dictionary<IntPtr, KeyValuePair<LlCore, string>> Open_ = new Dictionary<IntPtr, KeyValuePair<LlCore, string>>();
        private static int _next;

        internal static IntPtr Open(LlCore core, string file)
        {
            lock (Open_)
            {
                var handle = new IntPtr(++_next);
                Open_[handle] = new KeyValuePair<LlCore, string>(core, file);
                return handle;
            }
        }

        internal static string FileOf(IntPtr handle)
        {
            lock (Open_)
            {
                if (!Open_.TryGetValue(handle, out var entry))
                    throw new ListLabelException("The preview file handle is not open.");
                return entry.Value;
            }
        }

        internal static void Close(IntPtr handle)
        {
            lock (Open_)
                Open_.Remove(handle);
        }

        internal static void CloseAll(LlCore core)
        {
            lock (Open_)
            {
                var handles = new List<IntPtr>();
                foreach (var pair in Open_)
                    if (pair.Value.Key == core)
                        handles.Add(pair.Key);
                foreach (var handle in handles)
                    Open_.Remove(handle);
            }
        }
    }
}
