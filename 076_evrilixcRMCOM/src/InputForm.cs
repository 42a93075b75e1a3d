/*
 * Wraps an input form object and forwards field reads, field writes, focus changes and container
 * refreshes to it by late-bound calls through Type.InvokeMember. Each call builds a fresh object
 * array holding its arguments in the order the wrapped member takes them. Most results come back
 * as text that is then parsed into bool. Containers and WebElements are wrapped in new list
 * objects on each access. Lifetime follows the shared pattern: a Finalizer built in the
 * constructor, registration in ObjectRefList.Instance, and Dispose forwarded to the Finalizer from
 * both Dispose and the destructor.
 */
namespace evrilix.cRM.COM
{
    using System;
    using System.Diagnostics;
    using System.Reflection;

    public class InputForm : IDisposable
    {
        private object inputForm = null;
        private Finalizer finalizer = null; // to cleanup COM-RCW
        
        public InputForm(object inputForm)
        {
            this.inputForm = inputForm;
            this.finalizer = new Finalizer(this.inputForm);
            ObjectRefList.Instance.Add(this);
            Trace.WriteLine(">>>>>>>>>>> Creating InputForm!");
        }

        ~InputForm()
        {
            Dispose();
        } // Finalizer

        public void Dispose()
        {
            Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) InputForm!");
            if(this.finalizer != null)
            {
               this.finalizer.Dispose();
            }
        } // Dispose

        #region Properties
        
        /// <summary>
        /// Each read calls the member again and wraps the result in a new ListContainers, so two
        /// reads give two separate wrappers. A null result stays null.
        /// </summary>
        public ListContainers Containers
        {
            get
            {
                Object o = this.inputForm.GetType().InvokeMember("Containers", BindingFlags.InvokeMethod, null, this.inputForm, null);
                if (o != null)
                    return new ListContainers(o);
                return null;
            }
        }
        
        public ListWebElements WebElements
        {
            get
            {
                Object o = this.inputForm.GetType().InvokeMember("WebElements", BindingFlags.InvokeMethod, null, this.inputForm, null);
                if (o != null)
                    return new ListWebElements(o);
                return null;
            }
        }
        
        #endregion // Properties

        #region public

        public bool IsNull()
        {
            if (this.inputForm != null)
                return false;
            return true;
        }
        
        public Boolean ConvertToLatestVersion()
        {
            Object retVal = this.inputForm.GetType().InvokeMember("ConvertToLatestVersion", BindingFlags.InvokeMethod, null, this.inputForm, null);
            // Boolean.Parse accepts only "True" or "False" text, in any case and with surrounding
            // spaces allowed. A boxed bool passes, because its ToString gives exactly that, while
            // a numeric result such as -1 would throw FormatException.
            return Boolean.Parse(retVal.ToString());
        }

        public string GetContentsByName(string name)
        {
            object[] parameterArray = new object[1];
            parameterArray[0] = name;
            Object o = this.inputForm.GetType().InvokeMember("GetContentsByName", BindingFlags.InvokeMethod, null, this.inputForm, parameterArray);
            return o.ToString();
        }

        /// <summary>
        /// Unlike GetContentsByName, the raw result is returned untouched, so null and non-string
        /// values reach the caller as they are.
        /// </summary>
        public object GetContentsValueByName(string fieldName)
        {
            object[] parameterArray = new object[1];
            parameterArray[0] = fieldName;
            return this.inputForm.GetType().InvokeMember("GetContentsValueByName", BindingFlags.InvokeMethod, null, this.inputForm, parameterArray);
        }

        public Boolean SetContentsByName(string name, string contents)
        {
            object[] parameterArray = new object[2];
            parameterArray[0] = name;
            parameterArray[1] = contents;
            // Both values are passed as positional arguments in this order, and the bool result is
            // parsed from text as in ConvertToLatestVersion.
            Object o = this.inputForm.GetType().InvokeMember("SetContentsByName", BindingFlags.InvokeMethod, null, this.inputForm, parameterArray);
            return Boolean.Parse(o.ToString());
        }

        public Boolean SetContentsValueByName(string fieldName, string formula)
        {
            object[] parameterArray = new object[2];
            parameterArray[0] = fieldName;
            parameterArray[1] = formula;
            Object o = this.inputForm.GetType().InvokeMember("SetContentsValueByName", BindingFlags.InvokeMethod, null, this.inputForm, parameterArray);
            return Boolean.Parse(o.ToString());
        }

        public Boolean SetFocusToField(string fieldName, Int64 selectText)
        {
            object[] parameterArray = new object[2];
            parameterArray[0] = fieldName;
            // selectText is passed boxed as a 64-bit integer, exactly as the caller gave it.
            parameterArray[1] = selectText;
            Object o = this.inputForm.GetType().InvokeMember("SetFocusToField", BindingFlags.InvokeMethod, null, this.inputForm, parameterArray);
            return Boolean.Parse(o.ToString());
        }

        public Boolean ShowField(string fieldName)
        {
            object[] parameterArray = new object[1];
            parameterArray[0] = fieldName;
            Object o = this.inputForm.GetType().InvokeMember("ShowField", BindingFlags.InvokeMethod, null, this.inputForm, parameterArray);
            return Boolean.Parse(o.ToString());
        }
        
        public void UpdateAllContainers()
        {
            // No result is read, so this wrapper gives the caller no indication of whether the
            // refresh happened.
            this.inputForm.GetType().InvokeMember("UpdateAllContainers", BindingFlags.InvokeMethod, null, this.inputForm, null);
        }

        #endregion
    }
}
