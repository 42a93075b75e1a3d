/*
 * Wraps a late-bound COM record object and forwards each call to it by name through
 * Type.InvokeMember, turning the reply into a .NET bool, string or object. The constructor
 * registers the wrapper with ObjectRefList under the creating thread's id, so a later
 * ObjectRefList.Instance.DisposeAll on that same thread calls Dispose on it; the C# finalizer also
 * calls Dispose. Boolean results come from the reply's ToString passed to Boolean.Parse: a reply
 * of true becomes "True" and then true. A null reply raises NullReferenceException, and any text
 * other than true or false raises FormatException. Every forwarding call dereferences the wrapped
 * object, so IsNull is the only safe member when it is null.
 */
using System;
using System.Diagnostics;
using System.Reflection;

namespace evrilix.cRM.COM
{
    public class Record : IDisposable
    {
        /// <summary>
        /// The object every member forwards to. It may be null, in which case no Finalizer is
        /// created and every call except IsNull and Dispose throws NullReferenceException.
        /// </summary>
        public object record;
        /// <summary>
        /// Set only when record is non-null, so it stays null otherwise; Dispose therefore checks
        /// it before use.
        /// </summary>
        private Finalizer finalizer;

        public Record(object record)
        {
            this.record = record;

            if (this.record != null)
                this.finalizer = new Finalizer(this.record);

            // Registration keeps this wrapper reachable from the static list. The ~Record
            // finalizer cannot run until DisposeAll on the creating thread drops that list, and
            // DisposeAll called on another thread never reaches this wrapper.
            ObjectRefList.Instance.Add(this);

            Trace.WriteLine(">>>>>>>>>>> Creating Record!");
        }

        /// <summary>
        /// Runs only once the object is unreachable, which, because of the registration in the
        /// constructor, is after DisposeAll has dropped this thread's list and already called
        /// Dispose. Dispose can therefore run twice for one wrapper.
        /// </summary>
        ~Record()
        {
            Dispose();
        }

        /// <summary>
        /// Disposes the Finalizer but leaves record and finalizer assigned. IsNull still reports
        /// false afterwards, and later forwarding calls still reach the wrapped object.
        /// </summary>
        public void Dispose()
        {
            Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) Record!");
            if (finalizer != null)
                finalizer.Dispose();
        }

        /// <summary>
        /// Tests only the wrapped reference. The RecordSet members that produce records return C#
        /// null instead of building a Record around null, so callers of those need a plain null
        /// check.
        /// </summary>
        public bool IsNull()
        {
            return record == null;
        }

        /// <summary>
        /// Read through BindingFlags.GetProperty rather than InvokeMethod, as Deletable is. A
        /// boolean reply of true becomes "True" and parses back to true.
        /// </summary>
        public bool Editable
        {
            get
            {
                object o = record.GetType().InvokeMember("Editable", BindingFlags.GetProperty, null, record, null);
                return Boolean.Parse(o.ToString());
            }
        }

        public bool Deletable
        {
            get
            {
                object o = record.GetType().InvokeMember("Deletable", BindingFlags.GetProperty, null, record, null);
                return Boolean.Parse(o.ToString());
            }
        }

        /// <summary>
        /// Passes null as the argument array because the COM method takes no arguments; the reply
        /// is parsed as a bool in the same way as Editable.
        /// </summary>
        public bool AddToFavorites()
        {
            object o = record.GetType().InvokeMember("AddToFavorites", BindingFlags.InvokeMethod, null, record, null);
            return Boolean.Parse(o.ToString());
        }

        public bool AddToHistory()
        {
            object o = record.GetType().InvokeMember("AddToHistory", BindingFlags.InvokeMethod, null, record, null);
            return Boolean.Parse(o.ToString());
        }

        public bool AddToPhoneManager()
        {
            object o = record.GetType().InvokeMember("AddToPhoneManager", BindingFlags.InvokeMethod, null, record, null);
            return Boolean.Parse(o.ToString());
        }

        public bool Delete()
        {
            object o = record.GetType().InvokeMember("Delete", BindingFlags.InvokeMethod, null, record, null);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// The field name is the only element of the argument array; the array order is the order
        /// the COM method receives its arguments in.
        /// </summary>
        public bool DialNumber(string fieldName)
        {
            object[] param = {fieldName};
            object o = record.GetType().InvokeMember("DialNumber", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// Returns the reply's ToString, so a numeric reply of 12 comes back as "12", and a null
        /// reply throws NullReferenceException.
        /// </summary>
        public string GetContentsByFormula(string formula)
        {
            object[] param = {formula};
            object o = record.GetType().InvokeMember("GetContentsByFormula", BindingFlags.InvokeMethod, null, record, param);
            return o.ToString();
        }

        public string GetContentsByName(string fieldName)
        {
            object[] param = {fieldName};
            object o = record.GetType().InvokeMember("GetContentsByName", BindingFlags.InvokeMethod, null, record, param);
            return o.ToString();
        }

        /// <summary>
        /// Passes the field name and the file path in that order as two arguments.
        /// </summary>
        public bool GetContentsByNameToFile(string fieldName, string file)
        {
            object[] param = {fieldName, file};
            object o = record.GetType().InvokeMember("GetContentsByNameToFile", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// Hands back the raw reply without conversion, so the caller gets whatever the COM call
        /// returned, including null. GetContentsValueByName below does the same.
        /// </summary>
        public object GetContentsValueByFormula(string formula)
        {
            object[] param = {formula};
            object o = record.GetType().InvokeMember("GetContentsValueByFormula", BindingFlags.InvokeMethod, null, record, param);
            return o;
        }

        public object GetContentsValueByName(string fieldName)
        {
            object[] param = {fieldName};
            return record.GetType().InvokeMember("GetContentsValueByName", BindingFlags.InvokeMethod, null, record, param);
        }

        public bool Lock()
        {
            object o = record.GetType().InvokeMember("Lock", BindingFlags.InvokeMethod, null, record, null);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// Same as the five-argument overload with UseModalPreviewWindow set to true, because the
        /// fifth array element is fixed at true.
        /// </summary>
        public bool PrintCard(string media, string fileName, bool silent, string outputFileName)
        {
            object[] param = { media, fileName, silent, outputFileName, true};
            object o = record.GetType().InvokeMember("PrintCard", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        public bool PrintCard(string media, string fileName, bool silent, string outputFileName, bool UseModalPreviewWindow)
        {
            object[] param = { media, fileName, silent, outputFileName, UseModalPreviewWindow };
            object o = record.GetType().InvokeMember("PrintCard", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// Like PrintCard, this overload fills the fifth argument with true.
        /// </summary>
        public bool PrintLabel(string media, string fileName, bool silent, string outputFileName)
        {
            object[] param = { media, fileName, silent, outputFileName, true };
            object o = record.GetType().InvokeMember("PrintLabel", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        public bool PrintLabel(string media, string fileName, bool silent, string outputFileName, bool UseModalPreviewWindow)
        {
            object[] param = { media, fileName, silent, outputFileName, UseModalPreviewWindow };
            object o = record.GetType().InvokeMember("PrintLabel", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// Fills the fifth argument with true, matching the overload below with
        /// UseModalPreviewWindow true.
        /// </summary>
        public bool PrintReport(string media, string fileName, bool silent, string outputFileName)
        {
            object[] param = { media, fileName, silent, outputFileName, true };
            object o = record.GetType().InvokeMember("PrintReport", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        public bool PrintReport(string media, string fileName, bool silent, string outputFileName, bool UseModalPreviewWindow)
        {
            object[] param = { media, fileName, silent, outputFileName, UseModalPreviewWindow };
            object o = record.GetType().InvokeMember("PrintReport", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        public bool Save()
        {
            object o = record.GetType().InvokeMember("Save", BindingFlags.InvokeMethod, null, record, null);
            return Boolean.Parse(o.ToString());
        }

        public bool SaveRecordRef(string fileName)
        {
            object[] param = {fileName};
            object o = record.GetType().InvokeMember("SaveRecordRef", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// The four strings go into the array in parameter order; files is forwarded as one string.
        /// </summary>
        public bool SendMailDirect(string eMailAddress, string subject, string contents, string files)
        {
            object[] param = {eMailAddress, subject, contents, files};
            object o = record.GetType().InvokeMember("SendMailDirect", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        public bool SendRecordRef(string emailAddress, string subject, string contents)
        {
            object[] param = {emailAddress, subject, contents};
            object o = record.GetType().InvokeMember("SendRecordRef", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// The overload below calls the same COM method name and only adds files as a second
        /// argument.
        /// </summary>
        public bool SendSingleMail(string templatePath)
        {
            object[] param = {templatePath};
            object o = record.GetType().InvokeMember("SendSingleMail", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        public bool SendSingleMail(string templatePath, string files)
        {
            object[] param = {templatePath, files};
            object o = record.GetType().InvokeMember("SendSingleMail", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// Mirrors SendSingleMail, but calls the COM member SendSingleMailDialog with the same
        /// argument layouts.
        /// </summary>
        public bool SendSingleMailDialog(string templatePath)
        {
            object[] param = {templatePath};
            object o = record.GetType().InvokeMember("SendSingleMailDialog", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        public bool SendSingleMailDialog(string templatePath, string files)
        {
            object[] param = {templatePath, files};
            object o = record.GetType().InvokeMember("SendSingleMailDialog", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        public bool SetContentsByFormula(string fieldName, string formula)
        {
            object[] param = {fieldName, formula};
            object o = record.GetType().InvokeMember("SetContentsByFormula", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        public bool SetContentsByName(string fieldName, string contents)
        {
            object[] param = {fieldName, contents};
            object o = record.GetType().InvokeMember("SetContentsByName", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        public bool SetContentsByNameFromFile(string fieldName, string fileName)
        {
            object[] param = {fieldName, fileName};
            object o = record.GetType().InvokeMember("SetContentsByNameFromFile", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        public bool SetContentsByNameToNull(string fieldName)
        {
            object[] param = {fieldName};
            object o = record.GetType().InvokeMember("SetContentsByNameToNull", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// The value is passed through as object, unlike SetContentsByFormula, which takes a
        /// string.
        /// </summary>
        public bool SetContentsValueByFormula(string fieldName, object formula)
        {
            object[] param = {fieldName, formula};
            object o = record.GetType().InvokeMember("SetContentsValueByFormula", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        public bool SetContentsValueByName(string fieldName, string content)
        {
            object[] param = {fieldName, content};
            object o = record.GetType().InvokeMember("SetContentsValueByName", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        public bool TransferData(string transferTemplate)
        {
            object[] param = {transferTemplate};
            object o = record.GetType().InvokeMember("TransferData", BindingFlags.InvokeMethod, null, record, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// Counterpart to Lock; both pass no arguments and parse the reply as a bool.
        /// </summary>
        public bool Unlock()
        {
            object o = record.GetType().InvokeMember("Unlock", BindingFlags.InvokeMethod, null, record, null);
            return Boolean.Parse(o.ToString());
        }
    }
}
