/*
 * Wraps a collection of view configurations and returns its count or single entries looked up by
 * position or by name, each through a late-bound call. Each found entry comes back as a new
 * ViewConfig wrapper, or null when the call yields null. The collection itself follows the
 * namespace's Finalizer and ObjectRefList lifetime pattern.
 */
namespace evrilix.cRM.COM
{
    using System;
    using System.Diagnostics;
    using System.Reflection;

    public class ListViewConfigs : IDisposable
    {
        private object listViewConfigs = null;
        private Finalizer finalizer = null; // to cleanup COM-RCW
        
        public ListViewConfigs(object listViewConfigs)
        {
            this.listViewConfigs = listViewConfigs;
            this.finalizer = new Finalizer(this.listViewConfigs);
            ObjectRefList.Instance.Add(this);
            Trace.WriteLine(">>>>>>>>>>> Creating ListViewConfigs!");
        }

        ~ListViewConfigs()
        {
            Dispose();
        } // Finalizer

        public void Dispose()
        {
            Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) ListViewConfigs!");
            if(this.finalizer != null)
            {
               this.finalizer.Dispose();
            }
        } // Dispose

        public bool IsNull()
        {
            if (this.listViewConfigs != null)
                return false;
            return true;
        }

        #region public

        public long Count
        {
            get
            {
                object ret = this.listViewConfigs.GetType().InvokeMember("Count", BindingFlags.GetProperty, null, this.listViewConfigs, null);
                return Int64.Parse(ret.ToString());
            }
        }
        
        /// <summary>
        /// Unlike ListRelations.Item and Users.Item, index is an Int32 here, so the wrapped object
        /// receives a boxed 32-bit integer. A caller holding a long from Count must narrow it
        /// first.
        /// </summary>
        public ViewConfig Item(Int32 index)
        {
            object[] parameterArray = new object[1];
            parameterArray[0] = index;
            Object o = this.listViewConfigs.GetType().InvokeMember("Item", BindingFlags.InvokeMethod, null, this.listViewConfigs, parameterArray);
            if (o != null)
                return new ViewConfig(o);
            return null;
        }
        
        public ViewConfig ItemByName(string viewName)
        {
            object[] parameterArray = new object[1];
            parameterArray[0] = viewName;
            // The wrapped object does the name lookup. An unknown name gives null here only if the
            // call itself returns null.
            Object o = this.listViewConfigs.GetType().InvokeMember("ItemByName", BindingFlags.InvokeMethod, null, this.listViewConfigs, parameterArray);
            if (o != null)
                return new ViewConfig(o);
            return null;
        }

        #endregion
    }
}
