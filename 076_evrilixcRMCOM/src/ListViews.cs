using System;
using System.Diagnostics;

namespace evrilix.cRM.COM {
    public class ListViews : IDisposable {
        private object listViews;
        private Finalizer finalizer;

        public ListViews(object listViews) {
            this.listViews = listViews;
            finalizer = new Finalizer(this.listViews);
            ObjectRefList.Instance.Add(this);
           #if TRACE
               Trace.WriteLine(@">>>>>>>>>>> Creating ListViews!");
           #endif
        }

        ~ListViews() {
            Dispose();
        }

        public void Dispose() {
           #if TRACE
               Trace.WriteLine(@">>>>>>>>>>> Disposing (by Dispose) ListViews!");
           #endif
            if(finalizer != null) {
                finalizer.Dispose();
            }
        }

        public bool IsNull() {
            return (listViews == null);
        }

        public View ActiveView {
            get {
                object oRet = listViews.GetType().InvokeMember("ActiveView", System.Reflection.BindingFlags.InvokeMethod, null, listViews, null);
                if(oRet != null) {
                    return new View(oRet);
                }
                return null;
            }
        }

        public int Count {
            get {
                object oRet = listViews.GetType().InvokeMember("Count", System.Reflection.BindingFlags.GetProperty, null, listViews, null);
                return int.Parse(oRet.ToString());
            }
        }

        public bool CloseActiveView() {
            object ret = listViews.GetType().InvokeMember("CloseActiveView", System.Reflection.BindingFlags.InvokeMethod, null, listViews, null);
            return Boolean.Parse(ret.ToString());
        }

        public bool CloseView(long index) {
            object[] parameter = new object[] { index };
            object ret = listViews.GetType().InvokeMember("CloseView", System.Reflection.BindingFlags.InvokeMethod, null, listViews, parameter);
            return Boolean.Parse(ret.ToString());
        }

        public View Item(long index) {
            object[] parameter = new object[] { index };
            object ret = listViews.GetType().InvokeMember("Item", System.Reflection.BindingFlags.InvokeMethod, null, listViews, parameter);
            if(ret != null) {
                return new View(ret);
            }
            return null;
        }

        public View ItemByName(string viewName) {
            object[] parameter = new object[] { viewName };
            object ret = listViews.GetType().InvokeMember("ItemByName", System.Reflection.BindingFlags.InvokeMethod, null, listViews, parameter);
            if(ret != null) {
                return new View(ret);
            }
            return null;
        }

        public View ItemByTagID(string tagID) {
            object[] parameter = new object[] { tagID };
            object ret = listViews.GetType().InvokeMember("ItemByTagID", System.Reflection.BindingFlags.InvokeMethod, null, listViews, parameter);
            if(ret != null) {
                return new View(ret);
            }
            return null;
        }
    }
}
