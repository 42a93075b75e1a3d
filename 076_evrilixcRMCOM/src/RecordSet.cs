/*
 * Wraps a late-bound COM record-set object and forwards navigation, filtering, printing, mailing
 * and import or export calls to it by name through Type.InvokeMember. Calls that yield records or
 * record sets wrap a non-null reply in a new Record or RecordSet, and each new wrapper registers
 * itself with ObjectRefList on the calling thread. A null reply makes those calls return C# null.
 * Boolean and count results go through ToString and then Boolean.Parse or Int64.Parse, so a null
 * reply throws NullReferenceException and an unparsable one throws FormatException. Like Record,
 * each wrapper stays alive through its ObjectRefList entry until DisposeAll runs on the creating
 * thread.
 */
using System;
using System.Diagnostics;
using System.Reflection;

namespace evrilix.cRM.COM
{
    public class RecordSet : IDisposable
    {
        /// <summary>
        /// Private, unlike Record.record, so the wrapped object is reached from outside only
        /// through the results of this class's calls.
        /// </summary>
        private object recordSet;
        private Finalizer finalizer;

        public RecordSet(object recordSet)
        {
            this.recordSet = recordSet;

            // Unlike Record, a Finalizer is created whether or not recordSet is null.
            this.finalizer = new Finalizer(this.recordSet);

            // Registration order matters: records and sets obtained from this set later are
            // inserted ahead of it. DisposeAll therefore disposes them before this set.
            ObjectRefList.Instance.Add(this);
            Trace.WriteLine(">>>>>>>>>>> Creating RecordSet!");
        }

        /// <summary>
        /// Runs only after DisposeAll on the creating thread has dropped the list that references
        /// this wrapper. By then Dispose has already run once, so it runs a second time here.
        /// </summary>
        ~RecordSet()
        {
            Dispose();
        }

        /// <summary>
        /// Disposes only the Finalizer. recordSet stays referenced, so IsNull stays false and
        /// forwarding calls still reach the COM object.
        /// </summary>
        public void Dispose()
        {
            Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) RecordSet!");
            if (finalizer != null)
                finalizer.Dispose();
        }

        public bool IsNull()
        {
            return recordSet == null;
        }

        /// <summary>
        /// Fetched with BindingFlags.InvokeMethod even though it is exposed here as a property.
        /// Each read builds a new Record and a new ObjectRefList entry, so reading it 100 times in
        /// a loop adds 100 entries, and they stay until DisposeAll.
        /// </summary>
        public Record CurrentRecord
        {
            get
            {
                object o = recordSet.GetType().InvokeMember("CurrentRecord", System.Reflection.BindingFlags.InvokeMethod, null, recordSet, null);
                if (o != null)
                    return new Record(o);
                else
                    return null;
            }
        }

        /// <summary>
        /// Same pattern as CurrentRecord but calls the COM member CurrentRecordBuffered. A null
        /// reply gives C# null, not a Record whose IsNull is true.
        /// </summary>
        public Record CurrentRecordBuffered
        {
            get
            {
                object o = recordSet.GetType().InvokeMember("CurrentRecordBuffered", BindingFlags.InvokeMethod, null, recordSet, null);
                if (o != null)
                    return new Record(o);
                else
                    return null;
            }
        }

        /// <summary>
        /// Same wrapping rule as the two properties above, using the COM member
        /// CurrentRecordSynchronized.
        /// </summary>
        public Record CurrentRecordSynchronized
        {
            get
            {
                object o = recordSet.GetType().InvokeMember("CurrentRecordSynchronized", BindingFlags.InvokeMethod, null, recordSet, null);
                if (o != null)
                    return new Record(o);
                return null;
            }
        }

        /// <summary>
        /// Read as a COM property, then stringified and parsed, so an integer reply of 250 becomes
        /// "250" and then 250L.
        /// </summary>
        public long RecCount
        {
            get
            {
                object o = recordSet.GetType().InvokeMember("RecCount", BindingFlags.GetProperty, null, recordSet, null);
                return Int64.Parse(o.ToString());
            }
        }

        /// <summary>
        /// The setter boxes the long into a one-element array and writes it with
        /// BindingFlags.SetProperty. The getter parses the reply the same way RecCount does.
        /// </summary>
        public long SortOrder
        {
            get
            {
                object o = recordSet.GetType().InvokeMember("SortOrder", BindingFlags.GetProperty, null, recordSet, null);
                return Int64.Parse(o.ToString());
            }
            set
            {
                object[] param = {value};
                recordSet.GetType().InvokeMember("SortOrder", BindingFlags.SetProperty, null, recordSet, param);
            }
        }

        /// <summary>
        /// Passes no arguments and parses the reply as a bool, as the other argument-free calls do.
        /// </summary>
        public bool DeleteAllRecords()
        {
            object o = recordSet.GetType().InvokeMember("DeleteAllRecords", BindingFlags.InvokeMethod, null, recordSet, null);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// Returns null when the COM call returns null; otherwise it returns a new Record, which is
        /// registered with ObjectRefList.
        /// </summary>
        public Record DialogSelectRecord(string windowTitle)
        {
            object[] param = {windowTitle};
            object o = recordSet.GetType().InvokeMember("DialogSelectRecord", BindingFlags.InvokeMethod, null, recordSet, param);
            Record r = null;
            if (o != null)
            {
                r = new Record(o);
            }
            return r;
        }

        /// <summary>
        /// Calls the same COM method with allowUserDefinedSortOrder added as a second argument.
        /// </summary>
        public Record DialogSelectRecord(string windowTitle, bool allowUserDefinedSortOrder)
        {
            object[] param = {windowTitle, allowUserDefinedSortOrder};
            object o = recordSet.GetType().InvokeMember("DialogSelectRecord", BindingFlags.InvokeMethod, null, recordSet, param);
            Record r = null;
            if (o != null)
            {
                r = new Record(o);
            }
            return r;
        }

        /// <summary>
        /// A non-null reply becomes a new RecordSet with its own Finalizer and its own
        /// ObjectRefList entry, so DisposeAll on this thread disposes it as well.
        /// </summary>
        public RecordSet DialogSelectRecordMultiple(string windowTitle)
        {
            object[] param = {windowTitle};
            object o = recordSet.GetType().InvokeMember("DialogSelectRecordMultiple", BindingFlags.InvokeMethod, null, recordSet, param);
            RecordSet rs = null;
            if (o != null)
            {
                rs = new RecordSet(o);
            }
            return rs;
        }

        public RecordSet DialogSelectRecordMultiple(string windowTitle, bool allowUserDefinedSortOrder)
        {
            object[] param = {windowTitle, allowUserDefinedSortOrder};
            object o = recordSet.GetType().InvokeMember("DialogSelectRecordMultiple", BindingFlags.InvokeMethod, null, recordSet, param);
            RecordSet rs = null;
            if (o != null)
            {
                rs = new RecordSet(o);
            }
            return rs;
        }

        public bool ExecuteInstantReportByName(string Name)
        {
            object[] param = {Name};
            object o = recordSet.GetType().InvokeMember("ExecuteInstantReportByName", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// The format string is the only argument; Import below uses the same layout.
        /// </summary>
        public bool Export(string format)
        {
            object[] param = {format};
            object o = recordSet.GetType().InvokeMember("Export", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// reduceMail is forwarded unchanged; the overload below also passes useCurrentQuery as a
        /// third argument.
        /// </summary>
        public bool FindRecordByEmail(string email, bool reduceMail)
        {
            object[] param = {email, reduceMail};
            object o = recordSet.GetType().InvokeMember("FindRecordByEmail", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        public bool FindRecordByEmail(string email, bool reduceMail, bool useCurrentQuery)
        {
            object[] param = {email, reduceMail, useCurrentQuery};
            object o = recordSet.GetType().InvokeMember("FindRecordByEmail", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// Same layout as FindRecordByEmail, with the phone number in place of the address.
        /// </summary>
        public bool FindRecordByPhoneNumber(string phoneNo, bool reducePhoneNo)
        {
            object[] param = {phoneNo, reducePhoneNo};
            object o = recordSet.GetType().InvokeMember("FindRecordByPhoneNumber", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        public bool FindRecordByPhoneNumber(string phoneNo, bool reducePhoneNo, bool useCurrentQuery)
        {
            object[] param = {phoneNo, reducePhoneNo, useCurrentQuery};
            object o = recordSet.GetType().InvokeMember("FindRecordByPhoneNumber", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        public bool Import(string format)
        {
            object[] param = {format};
            object o = recordSet.GetType().InvokeMember("Import", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// The navigation calls here and below pass a null argument array and parse the COM reply
        /// as a bool.
        /// </summary>
        public bool MoveFirst()
        {
            object o = recordSet.GetType().InvokeMember("MoveFirst", BindingFlags.InvokeMethod, null, recordSet, null);
            return Boolean.Parse(o.ToString());
        }

        public bool MoveLast()
        {
            object o = recordSet.GetType().InvokeMember("MoveLast", BindingFlags.InvokeMethod, null, recordSet, null);
            return Boolean.Parse(o.ToString());
        }

        public bool MoveNext()
        {
            object o = recordSet.GetType().InvokeMember("MoveNext", BindingFlags.InvokeMethod, null, recordSet, null);
            return Boolean.Parse(o.ToString());
        }

        public bool MovePrevious()
        {
            object o = recordSet.GetType().InvokeMember("MovePrevious", BindingFlags.InvokeMethod, null, recordSet, null);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// Wraps a non-null reply in a new registered Record; a null reply yields null.
        /// </summary>
        public Record NewRecord()
        {
            Record r = null;
            object o = recordSet.GetType().InvokeMember("NewRecord", BindingFlags.InvokeMethod, null, recordSet, null);
            if (o != null) r = new Record(o);
            return r;
        }

        /// <summary>
        /// Takes range as the fourth argument, which Record.PrintCard does not take, and fixes the
        /// sixth argument at true. The result matches the six-argument overload with
        /// UseModalPreviewWindow true.
        /// </summary>
        public bool PrintCard(string media, string fileName, bool silent, bool range, string outputFileName)
        {
            object[] param = { media, fileName, silent, range, outputFileName, true };
            object o = recordSet.GetType().InvokeMember("PrintCard", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        public bool PrintCard(string media, string fileName, bool silent, bool range, string outputFileName, bool UseModalPreviewWindow)
        {
            object[] param = { media, fileName, silent, range, outputFileName, UseModalPreviewWindow };
            object o = recordSet.GetType().InvokeMember("PrintCard", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// PrintLabel and PrintReport below follow the same six-argument layout, with the last
        /// argument fixed at true in their shorter overloads.
        /// </summary>
        public bool PrintLabel(string media, string fileName, bool silent, bool range, string outputFileName)
        {
            object[] param = { media, fileName, silent, range, outputFileName, true };
            object o = recordSet.GetType().InvokeMember("PrintLabel", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        public bool PrintLabel(string media, string fileName, bool silent, bool range, string outputFileName, bool UseModalPreviewWindow)
        {
            object[] param = { media, fileName, silent, range, outputFileName, UseModalPreviewWindow };
            object o = recordSet.GetType().InvokeMember("PrintLabel", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        public bool PrintReport(string media, string fileName, bool silent, bool range, string outputFileName)
        {
            object[] param = { media, fileName, silent, range, outputFileName, true };
            object o = recordSet.GetType().InvokeMember("PrintReport", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        public bool PrintReport(string media, string fileName, bool silent, bool range, string outputFileName, bool UseModalPreviewWindow)
        {
            object[] param = { media, fileName, silent, range, outputFileName, UseModalPreviewWindow };
            object o = recordSet.GetType().InvokeMember("PrintReport", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// Parsed with Int64.Parse, so the reply must stringify to a whole number. For example, 7
        /// becomes 7L, while 7.5 stringifies to "7.5" and throws FormatException.
        /// </summary>
        public long RecCountWithoutGeoCoordinates(string aliasName)
        {
            object[] param = {aliasName};
            object o = recordSet.GetType().InvokeMember("RecCountWithoutGeoCoordinates", BindingFlags.InvokeMethod, null, recordSet, param);
            return Int64.Parse(o.ToString());
        }

        /// <summary>
        /// The name is passed as the only argument.
        /// </summary>
        public bool RelationalAppend(string name)
        {
            object[] param = {name};
            object o = recordSet.GetType().InvokeMember("RelationalAppend", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// Unwraps the Relation by passing its relation member as the first argument. A null
        /// relation throws NullReferenceException before any COM call is made.
        /// </summary>
        public bool RelationalAppendDirect(Relation relation, string parameter)
        {
            object[] param = { relation.relation, parameter };
            object o = recordSet.GetType().InvokeMember("RelationalAppendDirect", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// Passes the template path and the error tag file path, in that order.
        /// </summary>
        public bool SendBulkMail(string templatePath, string errorTagFilePath)
        {
            object[] param = {templatePath, errorTagFilePath};
            object o = recordSet.GetType().InvokeMember("SendBulkMail", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// The overload below adds files as a fourth argument to the same COM method.
        /// </summary>
        public bool SendMailDialog(string address, string subject, string contents)
        {
            object[] param = {address, subject, contents};
            object o = recordSet.GetType().InvokeMember("SendMailDialog", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        public bool SendMailDialog(string address, string subject, string contents, string files)
        {
            object[] param = {address, subject, contents, files};
            object o = recordSet.GetType().InvokeMember("SendMailDialog", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// showDialog is a long, not a bool, and is boxed into the array as Int64.
        /// </summary>
        public bool SendMAPIMail(string address, string subject, string contents, string files, Int64 showDialog)
        {
            object[] param = {address, subject, contents, files, showDialog};
            object o = recordSet.GetType().InvokeMember("SendMAPIMail", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// The overload below adds useCurrentQuery as a second argument; SetFilterByName and
        /// SetFilterDirectSQL follow the same pairing.
        /// </summary>
        public bool SetFilter(string filterContents)
        {
            object[] param = {filterContents};
            object o = recordSet.GetType().InvokeMember("SetFilter", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        public bool SetFilter(string filterContents, bool useCurrentQuery)
        {
            object[] param = {filterContents, useCurrentQuery};
            object o = recordSet.GetType().InvokeMember("SetFilter", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// searchType and caseSensitive are passed through unchanged as boxed longs.
        /// </summary>
        public bool SetFilterByCurrentSortOrder(string filterContents, long searchType, long caseSensitive)
        {
            object[] param = {filterContents, searchType, caseSensitive};
            object o = recordSet.GetType().InvokeMember("SetFilterByCurrentSortOrder", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        public bool SetFilterByCurrentSortOrder(string filterContents, long searchType, long caseSensitive, bool useCurrentQuery)
        {
            object[] param = {filterContents, searchType, caseSensitive, useCurrentQuery};
            object o = recordSet.GetType().InvokeMember("SetFilterByCurrentSortOrder", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// Passes the field name first, then the contents, then the two longs; the overload below
        /// adds useCurrentQuery as a fifth argument.
        /// </summary>
        public bool SetFilterByFieldName(string fieldName, string contents, long searchType, long caseSensitive)
        {
            object[] param = {fieldName, contents, searchType, caseSensitive};
            object o = recordSet.GetType().InvokeMember("SetFilterByFieldName", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        public bool SetFilterByFieldName(string fieldName, string contents, long searchType, long caseSensitive, bool useCurrentQuery)
        {
            object[] param = {fieldName, contents, searchType, caseSensitive, useCurrentQuery};
            object o = recordSet.GetType().InvokeMember("SetFilterByFieldName", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// The seven values go into the array in exactly this order; the overload below appends
        /// useCurrentQuery as an eighth.
        /// </summary>
        public bool SetFilterByGeo(long geoFilterType, long filterOperation, long uncodedRecordAction, long multipleResultAction, string aliasName, string address, long distance)
        {
            object[] param = {geoFilterType, filterOperation, uncodedRecordAction, multipleResultAction, aliasName, address, distance};
            object o = recordSet.GetType().InvokeMember("SetFilterByGeo", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        public bool SetFilterByGeo(long geoFilterType, long filterOperation, long uncodedRecordAction, long multipleResultAction, string aliasName, string address, long distance, bool useCurrentQuery)
        {
            object[] param = {geoFilterType, filterOperation, uncodedRecordAction, multipleResultAction, aliasName, address, distance, useCurrentQuery};
            object o = recordSet.GetType().InvokeMember("SetFilterByGeo", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        public bool SetFilterByName(string name)
        {
            object[] param = {name};
            object o = recordSet.GetType().InvokeMember("SetFilterByName", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        public bool SetFilterByName(string name, bool useCurrentQuery)
        {
            object[] param = {name, useCurrentQuery};
            object o = recordSet.GetType().InvokeMember("SetFilterByName", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// Has no useCurrentQuery overload, unlike the other SetFilter calls.
        /// </summary>
        public bool SetFilterByPrimaryKey(string primaryKeyContent)
        {
            object[] param = {primaryKeyContent};
            object o = recordSet.GetType().InvokeMember("SetFilterByPrimaryKey", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        /// <summary>
        /// sqlQuery is forwarded unchanged as the only argument.
        /// </summary>
        public bool SetFilterDirectSQL(string sqlQuery)
        {
            object[] param = {sqlQuery};
            object o = recordSet.GetType().InvokeMember("SetFilterDirectSQL", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }

        public bool SetFilterDirectSQL(string sqlQuery, bool useCurrentQuery)
        {
            object[] param = {sqlQuery, useCurrentQuery};
            object o = recordSet.GetType().InvokeMember("SetFilterDirectSQL", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }
        
        /// <summary>
        /// Passes the format string as the only argument and parses the reply as a bool.
        /// </summary>
        public bool Synchronize(string format)
        {
            object[] param = {format};
            object o = recordSet.GetType().InvokeMember("Synchronize", BindingFlags.InvokeMethod, null, recordSet, param);
            return Boolean.Parse(o.ToString());
        }
    }
}
