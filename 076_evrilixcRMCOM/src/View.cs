/*
 * Wraps a view object and exposes its configuration, record sets, counts, edit and view modes, and
 * actions such as activating, closing, updating and invoking menus. Each of these is a late-bound
 * call through Type.InvokeMember. Child objects come back as fresh ViewConfig, RecordSet or
 * InputForm wrappers, or null when the call returns null. Unlike most wrappers here, the
 * constructor rejects null, so IsNull is false for every constructed View. Lifetime follows the
 * shared Finalizer and ObjectRefList pattern, with Dispose also run from the destructor.
 */
namespace evrilix.cRM.COM
{
    using System;
    using System.Diagnostics;
    using System.Reflection;
    using System.ComponentModel;

    public class View : IDisposable
    {
        private object view = null;
        private Finalizer finalizer = null; // to cleanup COM-RCW
        
        public View(object view)
        {
            // The check comes before the Finalizer is created, so a rejected object is never
            // wrapped or registered in ObjectRefList.Instance.
            if (view == null)
                throw new System.ArgumentNullException("View is null");
            this.view = view;
            this.finalizer = new Finalizer(this.view);
            ObjectRefList.Instance.Add(this);
            Trace.WriteLine(">>>>>>>>>>> Creating View!");
        }

        ~View()
        {
            Dispose();
        } // Finalizer

        public void Dispose()
        {
            Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) View!");
            if(this.finalizer != null)
            {
               this.finalizer.Dispose();
            }
        } // Dispose

        public bool IsNull()
        {
            if (this.view != null)
                return false;
            return true;
        }

        #region public

        public ViewConfig Config
        {
            get
            {
                // Config is read with GetProperty, while CurrentRecordSet and CurrentRecordSetCopy
                // below use InvokeMethod. The flag has to match how the wrapped object exposes
                // each member.
                object ret = this.view.GetType().InvokeMember("Config", BindingFlags.GetProperty, null, this.view, null);
                if (ret != null)
                    return new ViewConfig(ret);
                return null;
            }
        }

        public RecordSet CurrentRecordSet
        {
            get
            {
                object ret = this.view.GetType().InvokeMember("CurrentRecordSet", BindingFlags.InvokeMethod, null, this.view, null);
                if (ret != null)
                    return new RecordSet(ret);
                return null;
            }
        }

        public RecordSet CurrentRecordSetCopy
        {
            get
            {
                // Goes to a different member from CurrentRecordSet. The wrapped object decides how
                // the returned set relates to the view, and either way a new RecordSet wrapper is
                // built.
                object ret = this.view.GetType().InvokeMember("CurrentRecordSetCopy", BindingFlags.InvokeMethod, null, this.view, null);
                if (ret != null)
                    return new RecordSet(ret);
                return null;
            }
        }

        public bool EditMode
        {
            get
            {
                object ret = this.view.GetType().InvokeMember("EditMode", BindingFlags.GetProperty, null, this.view, null);
                return Boolean.Parse(ret.ToString());
            }
            set
            {
                // The setter passes value boxed in a one-element array with SetProperty. The
                // getter reads it back as text, so true round-trips through "True".
                object[] o = new object[1];
                o[0] = value;
                this.view.GetType().InvokeMember("EditMode", BindingFlags.SetProperty, null, this.view, o);
            }
        }

        public bool FilterActive
        {
            get
            {
                object ret = this.view.GetType().InvokeMember("FilterActive", BindingFlags.GetProperty, null, this.view, null);
                return Boolean.Parse(ret.ToString());
            }
        }

        public long FilterRecCount
        {
            get
            {
                object ret = this.view.GetType().InvokeMember("FilterRecCount", BindingFlags.GetProperty, null, this.view, null);
                return Int64.Parse(ret.ToString());
            }
        }

        public string Name
        {
            get
            {
                object ret = this.view.GetType().InvokeMember("Name", BindingFlags.GetProperty, null, this.view, null);
                return ret.ToString();
            }
        }

        public long RecCount
        {
            get
            {
                object ret = this.view.GetType().InvokeMember("RecCount", BindingFlags.GetProperty, null, this.view, null);
                return Int64.Parse(ret.ToString());
            }
        }

        public string TagID
        {
            get
            {
                object ret = this.view.GetType().InvokeMember("TagID", BindingFlags.GetProperty, null, this.view, null);
                return ret.ToString();
            }
            set
            {
                object[] o = new object[1];
                o[0] = value;
                this.view.GetType().InvokeMember("TagID", BindingFlags.SetProperty, null, this.view, o);
            }
        }

        public int ViewMode
        {
            get
            {
                // Both accessors use the member name "Viewmode" as written here, not the
                // property's own name. The getter parses the text into a 32-bit int, so a value
                // outside the Int32 range throws OverflowException.
                object ret = this.view.GetType().InvokeMember("Viewmode", BindingFlags.GetProperty, null, this.view, null);
                return Int32.Parse(ret.ToString());
            }
            set
            {
                object[] o = new object[1];
                o[0] = value;
                this.view.GetType().InvokeMember("Viewmode", BindingFlags.SetProperty, null, this.view, o);
            }
        }

        public Boolean Activate()
        {
            // Parsed like the other bool results: only "True" or "False" text succeeds.
            object ret = this.view.GetType().InvokeMember("Activate", BindingFlags.InvokeMethod, null, this.view, null);
            return Boolean.Parse(ret.ToString());
        }

        public void Close()
        {
            this.view.GetType().InvokeMember("Close", BindingFlags.InvokeMethod, null, this.view, null);
        }

        public InputForm CurrentInputForm(Int64 mode)
        {
            object[] parameterArray = new object[1];
            // mode is boxed as Int64 and passed unchanged. A null result from the view means no
            // InputForm is built and null comes back.
            parameterArray[0] = mode;
            Object o = this.view.GetType().InvokeMember("CurrentInputForm", BindingFlags.InvokeMethod, null, this.view, parameterArray);
            if (o != null)
                return new InputForm(o);
            return null;
        }

        public string EditMailTemplate(string template)
        {
            object[] parameterArray = new object[1];
            parameterArray[0] = template;
            Object o = this.view.GetType().InvokeMember("EditMailTemplate", BindingFlags.InvokeMethod, null, this.view, parameterArray);
            // The edited text is whatever the call returns, turned into a string. A null return
            // throws NullReferenceException.
            return o.ToString();
        }

        public string EditReportTemplate(string template)
        {
            object[] parameterArray = new object[1];
            parameterArray[0] = template;
            Object o = this.view.GetType().InvokeMember("EditReportTemplate", BindingFlags.InvokeMethod, null, this.view, parameterArray);
            return o.ToString();
        }

        /// <summary>
        /// These attributes hide FreezeListView from IntelliSense and property grids but leave it
        /// callable.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [BrowsableAttribute(false)]
        
        public Boolean FreezeListView(Boolean mode)
        {
            object[] parameterArray = new object[1];
            parameterArray[0] = mode;
            Object o = this.view.GetType().InvokeMember("FreezeListView", BindingFlags.InvokeMethod, null, this.view, parameterArray);
            return Boolean.Parse(o.ToString());
        }

        public Boolean InvokeMenu(Int64 menuID, Boolean synchron)
        {
            object[] parameterArray = new object[2];
            // menuID goes first, boxed as Int64, and synchron second as a bool.
            parameterArray[0] = menuID;
            parameterArray[1] = synchron;
            Object o = this.view.GetType().InvokeMember("InvokeMenu", BindingFlags.InvokeMethod, null, this.view, parameterArray);
            return Boolean.Parse(o.ToString());
        }

        public Boolean StartEditNew()
        {
            object ret = this.view.GetType().InvokeMember("StartEditNew", BindingFlags.InvokeMethod, null, this.view, null);
            return Boolean.Parse(ret.ToString());
        }

        public Boolean Update()
        {
            // Same pattern as StartEditNew: no arguments, and the bool is parsed from the result's
            // text.
            object ret = this.view.GetType().InvokeMember("Update", BindingFlags.InvokeMethod, null, this.view, null);
            return Boolean.Parse(ret.ToString());
        }

        #endregion
    }
}
