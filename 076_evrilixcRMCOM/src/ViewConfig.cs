/*
 * Wraps a view configuration and exposes table and family names, field metadata by index or name,
 * sort orders, relations and code definitions, and can create record sets. Scalar answers take one
 * late-bound call each and are converted by ToString followed by Int64.Parse or Boolean.Parse.
 * Object answers are wrapped in new ListRelations, ListCodeDefinitions or RecordSet instances, or
 * are null when the call returns null. The per-index Fld* methods take a long index, and the
 * wrapped object decides which range is valid; FldCount reports how many fields it has. Lifetime
 * follows the shared Finalizer and ObjectRefList pattern.
 */
namespace evrilix.cRM.COM
{
    using System;
    using System.Diagnostics;
    using System.Reflection;

    public class ViewConfig : IDisposable
    {
        private object viewConfig = null;
        private Finalizer finalizer = null; // to cleanup COM-RCW
        
        public ViewConfig(object viewConfig)
        {
            this.viewConfig = viewConfig;
            this.finalizer = new Finalizer(this.viewConfig);
            ObjectRefList.Instance.Add(this);
            Trace.WriteLine(">>>>>>>>>>> Creating ViewConfig!");
        }

        ~ViewConfig()
        {
            Dispose();
        } // Finalizer

        public void Dispose()
        {
            Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) ViewConfig!");
            if(this.finalizer != null)
            {
               this.finalizer.Dispose();
            }
        } // Dispose

        public bool IsNull()
        {
            if (this.viewConfig != null)
                return false;
            return true;
        }

        #region public

        public string DBTableName
        {
            get
            {
                object ret = this.viewConfig.GetType().InvokeMember("DBTableName", BindingFlags.GetProperty, null, this.viewConfig, null);
                return ret.ToString();
            }
        }

        public string FamilyName
        {
            get
            {
                object ret = this.viewConfig.GetType().InvokeMember("FamilyName", BindingFlags.GetProperty, null, this.viewConfig, null);
                return ret.ToString();
            }
        }

        public long FldCount
        {
            get
            {
                // Parsed through text: a boxed 12 becomes "12" and then 12L.
                object ret = this.viewConfig.GetType().InvokeMember("FldCount", BindingFlags.GetProperty, null, this.viewConfig, null);
                return Int64.Parse(ret.ToString());
            }
        }

        public string Name
        {
            get
            {
                object ret = this.viewConfig.GetType().InvokeMember("Name", BindingFlags.GetProperty, null, this.viewConfig, null);
                return ret.ToString();
            }
        }

        public string PrimaryKeyFldName
        {
            get
            {
                object ret = this.viewConfig.GetType().InvokeMember("PrimaryKeyFldName", BindingFlags.GetProperty, null, this.viewConfig, null);
                return ret.ToString();
            }
        }

        public ListRelations Relations
        {
            get
            {
                // Relations is read as a property, and each read builds and registers a new
                // ListRelations around the result.
                object ret = this.viewConfig.GetType().InvokeMember("Relations", BindingFlags.GetProperty, null, this.viewConfig, null);
                if (ret != null)
                    return new ListRelations(ret);
                return null;
            }
        }

        public long SortOrderCount
        {
            get
            {
                object ret = this.viewConfig.GetType().InvokeMember("SortOrderCount", BindingFlags.GetProperty, null, this.viewConfig, null);
                return Int64.Parse(ret.ToString());
            }
        }

        public RecordSet CreateRecordSet()
        {
            // Calls CreateRecordSet with no arguments. The overload below sends the same member
            // name with one string argument instead.
            Object o = this.viewConfig.GetType().InvokeMember("CreateRecordSet", BindingFlags.InvokeMethod, null, this.viewConfig, null);
            if (o != null)
                return new RecordSet(o);
            return null;
        }

        public RecordSet CreateRecordSet(string initialFilter)
        {
            object[] parameterArray = new object[1];
            // initialFilter is passed as given, including null. Its syntax is whatever the wrapped
            // object accepts.
            parameterArray[0] = initialFilter;
            Object o = this.viewConfig.GetType().InvokeMember("CreateRecordSet", BindingFlags.InvokeMethod, null, this.viewConfig, parameterArray);
            if (o != null)
                return new RecordSet(o);
            return null;
        }

        public ListCodeDefinitions CodeDefinitions(string fieldName)
        {
            object[] parameterArray = new object[1];
            parameterArray[0] = fieldName;
            // fieldName selects the field whose code definitions are wanted. A null result gives
            // null rather than an empty list.
            Object o = this.viewConfig.GetType().InvokeMember("CodeDefinitions", BindingFlags.InvokeMethod, null, this.viewConfig, parameterArray);
            if (o != null)
                return new ListCodeDefinitions(o);
            return null;
        }

        public long FldDec(long index)
        {
            object[] parameterArray = new object[1];
            // index is a long boxed as Int64. The numeric answer comes back through ToString and
            // Int64.Parse, so a boxed 2 becomes 2L.
            parameterArray[0] = index;
            Object o = this.viewConfig.GetType().InvokeMember("FldDec", BindingFlags.InvokeMethod, null, this.viewConfig, parameterArray);
            return Int64.Parse(o.ToString());
        }

        public bool FldExists(string name)
        {
            object[] parameterArray = new object[1];
            parameterArray[0] = name;
            // Looks the field up by name rather than by index. The result text must be "True" or
            // "False" for Boolean.Parse to succeed.
            Object o = this.viewConfig.GetType().InvokeMember("FldExists", BindingFlags.InvokeMethod, null, this.viewConfig, parameterArray);
            return Boolean.Parse(o.ToString());
        }

        public string FldName(long index)
        {
            object[] parameterArray = new object[1];
            parameterArray[0] = index;
            Object o = this.viewConfig.GetType().InvokeMember("FldName", BindingFlags.InvokeMethod, null, this.viewConfig, parameterArray);
            return o.ToString();
        }

        public string FldAlias(long index)
        {
            object[] parameterArray = new object[1];
            parameterArray[0] = index;
            Object o = this.viewConfig.GetType().InvokeMember("FldAlias", BindingFlags.InvokeMethod, null, this.viewConfig, parameterArray);
            return o.ToString();
        }

        public string FldAliasByName(string name)
        {
            object[] parameterArray = new object[1];
            parameterArray[0] = name;
            // Name-based counterpart to FldAlias: the result is converted the same way, but the
            // field is chosen by name instead of index.
            Object o = this.viewConfig.GetType().InvokeMember("FldAliasByName", BindingFlags.InvokeMethod, null, this.viewConfig, parameterArray);
            return o.ToString();
        }

        public long FldLen(long index)
        {
            object[] parameterArray = new object[1];
            parameterArray[0] = index;
            Object o = this.viewConfig.GetType().InvokeMember("FldLen", BindingFlags.InvokeMethod, null, this.viewConfig, parameterArray);
            return Int64.Parse(o.ToString());
        }

        public bool FldReadOnly(long index)
        {
            object[] parameterArray = new object[1];
            parameterArray[0] = index;
            Object o = this.viewConfig.GetType().InvokeMember("FldReadOnly", BindingFlags.InvokeMethod, null, this.viewConfig, parameterArray);
            // Only "True" or "False" text is accepted; any other result text throws
            // FormatException.
            return Boolean.Parse(o.ToString());
        }

        public long FldType(long index)
        {
            object[] parameterArray = new object[1];
            parameterArray[0] = index;
            // FldType and FldTypePhys call two different members with the same index. Their
            // numeric codes are returned as given, with no mapping here.
            Object o = this.viewConfig.GetType().InvokeMember("FldType", BindingFlags.InvokeMethod, null, this.viewConfig, parameterArray);
            return Int64.Parse(o.ToString());
        }

        public long FldTypePhys(long index)
        {
            object[] parameterArray = new object[1];
            parameterArray[0] = index;
            Object o = this.viewConfig.GetType().InvokeMember("FldTypePhys", BindingFlags.InvokeMethod, null, this.viewConfig, parameterArray);
            return Int64.Parse(o.ToString());
        }

        public string SortOrderName(long index)
        {
            object[] parameterArray = new object[1];
            parameterArray[0] = index;
            // The index here selects a sort order, not a field; SortOrderCount reports how many
            // sort orders there are.
            Object o = this.viewConfig.GetType().InvokeMember("SortOrderName", BindingFlags.InvokeMethod, null, this.viewConfig, parameterArray);
            return o.ToString();
        }

        #endregion
    }
}
