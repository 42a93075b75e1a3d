/*
 * Wraps a list object that is reached by name at run time through reflection. Count and Item call
 * the wrapped object's members of the same names and convert the results to Int64 and string. The
 * constructor ties the object to a Finalizer and registers the wrapper with
 * ObjectRefList.Instance. Dispose, which the destructor also runs, forwards to that Finalizer.
 */
using System;

namespace evrilix.cRM.COM
{
    public class ListCodeDefinitions : IDisposable
    {
        private object listCodeDefinitions;
        private Finalizer finalizer;

        public ListCodeDefinitions(object codeDefinitions)
        {
            listCodeDefinitions = codeDefinitions;
            finalizer = new Finalizer(listCodeDefinitions);
            ObjectRefList.Instance.Add(this);
            System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Creating ListCodeDefinitions!");
        }
        ~ListCodeDefinitions()
        {
            Dispose();
        }

        public void Dispose()
        {
            System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) ListCodeDefinitions!");
            if (finalizer != null)
            {
                finalizer.Dispose();
            }
        }
        
        public global::System.Int64 Count
        {
            get
            {
                object returnItem = listCodeDefinitions.GetType().InvokeMember(@"Count", System.Reflection.BindingFlags.GetProperty, null, listCodeDefinitions, null);
                // The value travels as text: a returned 12 becomes "12" and then 12L. A null
                // result throws here before any parsing happens.
                return Int64.Parse(returnItem.ToString());
            }
        }
        
        public global::System.String Item(global::System.Int32 index)
        {
            Object[] parameters = new object[] { index };
            object returnItem = listCodeDefinitions.GetType().InvokeMember(@"Item", System.Reflection.BindingFlags.InvokeMethod, null, listCodeDefinitions, parameters);
            return returnItem.ToString();
        }
    }
}
