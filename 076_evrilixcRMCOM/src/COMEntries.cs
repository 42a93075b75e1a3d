/*
 * Wraps late-bound COM objects for documents, phone calls, a call list and single call items in
 * .NET classes. Each member is called by name through Type.InvokeMember, and its result is either
 * converted or wrapped. In every wrapper the constructor stores the raw COM object, gives it to a
 * Finalizer and registers the wrapper in ObjectRefList.Instance. Dispose and the destructor both
 * reach that Finalizer. Scalar results are parsed back from their ToString text, and returned COM
 * objects are wrapped again, so PhoneManager.CallList yields a CallList whose Item yields a
 * CallItem. Warning 1591 is disabled so these public members need no XML doc comments.
 */
#pragma warning disable 1591

namespace evrilix.cRM.COM
{
	using System;
	using System.Diagnostics;
	using System.Runtime.InteropServices;
	using System.Reflection;

	public class DocMngr : System.IDisposable
	{
		/// <summary>
		/// The late-bound COM object that every member below calls into by name; it is null only if
		/// the constructor was given null, which IsNull reports.
		/// </summary>
		private System.Object docmngr;

		//Keeps track of instance variables.
		private Finalizer finalizer;

		public DocMngr(System.Object docmngr)
		{
			this.docmngr = docmngr;

			// The Finalizer receives the same COM object that this wrapper calls, and Dispose
			// later forwards to it; the wrapper is then registered in the shared
			// ObjectRefList.Instance.
			this.finalizer = new Finalizer(this.docmngr);
			ObjectRefList.Instance.Add(this);

			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Creating DocMngr!");
		}

		/// <summary>
		/// The destructor runs the same Dispose path, so the trace line and the Finalizer's Dispose
		/// are reached whether or not the caller disposed explicitly.
		/// </summary>
		~DocMngr()
		{
			Dispose();
		}

		public void Dispose()
		{
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) DocMngr!");

			// The check covers a finalizer that was never assigned: if construction threw before
			// this field was set, the destructor still runs on the partly built object.
			if (this.finalizer != null)
				this.finalizer.Dispose();
		}

		public bool IsNull()
		{
			return (this.docmngr == null);
		}

		#region DocMgnr Members

		public OLEError LastError
		{
			get
			{
				// Invoke the property
				System.Object obj = this.docmngr.GetType().InvokeMember("LastError",
					System.Reflection.BindingFlags.InvokeMethod,
					null,
					this.docmngr,
					null);

				// A null COM result maps to null rather than to an OLEError wrapping null.
				return ((obj == null) ? null : new OLEError(obj));
			}
		}

		public bool AppendFile(Record record, 
						   Relation relation,
						   System.String file,
						   System.String docDescriptionCfg)
		{
			// Both wrappers must hold a COM object. Because record.record is read directly, a null
			// Record argument fails with NullReferenceException before this check is reached.
			if(record.record == null)
				throw new InvalidComObjectException("Unable to obtain COM object for record");
			if (relation.relation == null)
				throw new InvalidComObjectException("Unable to obtain COM object for relation");

			// Invoke the method
			object[] aryParams = { record.record, relation.relation, file, docDescriptionCfg};
			// Arguments are matched by position, so the array order (record, relation, file,
			// docDescriptionCfg) must follow the COM method's signature. The inner COM objects are
			// passed, not the .NET wrappers.
			System.Object obj = this.docmngr.GetType().InvokeMember("AppendFile",
				System.Reflection.BindingFlags.InvokeMethod,
				null,
				this.docmngr,
				aryParams);

			// The result is formatted and parsed: a boxed true gives "True" and parses to true, a
			// numeric 1 gives "1" and makes Boolean.Parse throw FormatException, and a null result
			// throws NullReferenceException at ToString.
			return System.Boolean.Parse(obj.ToString());
		}

		public Record AppendFileExt(Record record, 
									Relation relation,
									System.String file,
									System.String docDescriptionCfg)
		{
			if (record.record == null)
				throw new InvalidComObjectException("Unable to obtain COM object for record");
			if (relation.relation == null)
				throw new InvalidComObjectException("Unable to obtain COM object for relation");

			// Invoke the method
			object[] aryParams = { record.record, relation.relation, file, docDescriptionCfg};
			System.Object obj = this.docmngr.GetType().InvokeMember("AppendFileExt",
				System.Reflection.BindingFlags.InvokeMethod,
				null,
				this.docmngr,
				aryParams);

			return ((obj == null) ? null : new Record(obj));
		}

		/// <summary>
		/// Here the target record and relation are named by strings, so no COM objects are checked
		/// beforehand and every argument is forwarded unchanged.
		/// </summary>
		public Record AppendFileExt2(System.String viewName,
							 System.String recordID,
							 System.String relationToken,
							 System.String file,
							 System.String docDescriptionCfg)
		{
			// Invoke the method
			object[] aryParams = { viewName, recordID, relationToken, file, docDescriptionCfg};
			System.Object obj = this.docmngr.GetType().InvokeMember("AppendFileExt2",
				System.Reflection.BindingFlags.InvokeMethod,
				null,
				this.docmngr,
				aryParams);
			
			if(obj != null)
			{
				return new Record(obj);
			}
			return null;
		}

		#endregion
	}

	public class PhoneManager : System.IDisposable
	{
		private System.Object phonemanager;

		//Keeps track of instance variables.
		private Finalizer finalizer;

		public PhoneManager(System.Object phonemanager)
		{
			this.phonemanager = phonemanager;

			this.finalizer = new Finalizer(this.phonemanager);
			ObjectRefList.Instance.Add(this);

			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Creating PhoneManager!");
		}

		~PhoneManager()
		{
			Dispose();
		}

		public void Dispose()
		{
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) PhoneManager!");

			if (this.finalizer != null)
				this.finalizer.Dispose();
		}

		public bool IsNull()
		{
			return (this.phonemanager == null);
		}

		#region IPhoneManager Members

		public CallList CallList
		{
			get 
			{
				System.Object obj = this.phonemanager.GetType().InvokeMember("CallList",
					BindingFlags.GetProperty,
					null,
					this.phonemanager,
					null);
				// Unlike the other getters, a null COM result is still wrapped, which gives a
				// CallList whose IsNull() returns true instead of a null reference.
				return new CallList(obj);
			}
		}

		public void Activate()
		{
			this.phonemanager.GetType().InvokeMember("Activate",
				BindingFlags.InvokeMethod,
				null,
				this.phonemanager,
				null);
		}

		public void Dial(System.String number)
		{
			// Assign values to aryParams
			object[] aryParams = { number };

			// Invoke the method.
			this.phonemanager.GetType().InvokeMember("Dial",
				BindingFlags.InvokeMethod,
				null,
				this.phonemanager,
				aryParams);
		}

		/// <summary>
		/// This overload forwards synchron as text, while the one below passes a bool. Both send
		/// menuID as a 64-bit value and parse the result the same way.
		/// </summary>
		[System.Obsolete("Please use InvokeMenu(long, bool) instead.", false)]
		public bool InvokeMenu(System.Int64 menuID, System.String synchron)
		{
			// Assign values to aryParams
			object[] aryParams = { menuID, synchron };

			// Invoke the method
			System.Object obj = this.phonemanager.GetType().InvokeMember("InvokeMenu",
				BindingFlags.InvokeMethod,
				null,
				this.phonemanager,
				aryParams);

			return System.Boolean.Parse(obj.ToString());
		}

		public bool InvokeMenu(System.Int64 menuID, System.Boolean synchron)
		{
			// Assign values to aryParams
			object[] aryParams = { menuID, synchron };

			// Invoke the method
			System.Object obj = this.phonemanager.GetType().InvokeMember("InvokeMenu",
				BindingFlags.InvokeMethod,
				null,
				this.phonemanager,
				aryParams);

			return System.Boolean.Parse(obj.ToString());
		}

		public void SendSMS(System.String number, System.String text)
		{
			// Assign values to aryParams
			object[] aryParams = { number, text};

			// Invoke the method
			this.phonemanager.GetType().InvokeMember("SendSMS",
				BindingFlags.InvokeMethod,
				null,
				this.phonemanager,
				aryParams);
		}
		#endregion
	}

	public class CallList : System.IDisposable
	{
		private System.Object callList;

		//Keeps track of instance variables.
		private Finalizer finalizer;

		public CallList(System.Object callList)
		{
			this.callList = callList;

			this.finalizer = new Finalizer(this.callList);
			ObjectRefList.Instance.Add(this);

			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Creating CallList!");
		}

		~CallList()
		{
			Dispose();
		}

		public void Dispose()
		{
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) CallList!");

			if (this.finalizer != null)
				this.finalizer.Dispose();
		}

		public bool IsNull()
		{
			return (this.callList == null);
		}
		
		#region ICallList Members

		public System.Int64 Count
		{
			get 
			{
				System.Object obj = this.callList.GetType().InvokeMember("Count",
					BindingFlags.GetProperty,
					null,
					this.callList,
					null);

				// The count is parsed from text: a boxed 5 becomes "5" and then 5L, and a null
				// result throws at ToString.
				return System.Int64.Parse(obj.ToString());
			}
		}

		/// <summary>
		/// The index goes to the COM Item method with no range check here; a null result becomes
		/// null instead of a wrapper.
		/// </summary>
		public CallItem Item(System.Int64 index)
		{
			// Assign values to aryParams
			object[] aryParams = { index };

			// Invoke the method
			System.Object obj = this.callList.GetType().InvokeMember("Item",
				BindingFlags.InvokeMethod,
				null,
				this.callList,
				aryParams);

			return ((obj == null) ? null : new CallItem(obj));
		}

		#endregion
	}

	/// <summary>
	/// CallItem has no IsNull. Instances come from CallList.Item, which never wraps a null result.
	/// </summary>
	public class CallItem : System.IDisposable
	{
		private System.Object callItem;

		//Keeps track of instance variables.
		private Finalizer finalizer;

		public CallItem(System.Object callItem)
		{
			this.callItem = callItem;

			this.finalizer = new Finalizer(this.callItem);
			ObjectRefList.Instance.Add(this);

			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Creating CallItem!");
		}

		~CallItem()
		{
			Dispose();
		}

		public void Dispose()
		{
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) CallItem!");

			if (this.finalizer != null)
				this.finalizer.Dispose();
		}

		#region ICallItem Members

		public System.Int64 DialRetriesCount
		{
			get
			{
				// Parsed like Count: a boxed 2 becomes "2" and then 2L.
				return System.Int64.Parse(this.callItem.GetType().InvokeMember("DialRetriesCount",
						BindingFlags.GetProperty,
						null,
						this.callItem,
						null).ToString());
			}
		}

		public System.String FirstInfo
		{
			get 
			{
				// Each string property returns the result's ToString, so a null COM value throws
				// NullReferenceException instead of returning null.
				return this.callItem.GetType().InvokeMember("FirstInfo",
						BindingFlags.GetProperty,
						null,
						this.callItem,
						null).ToString();
			}
		}

		public System.String Info
		{
			get
			{
				return this.callItem.GetType().InvokeMember("Info",
						BindingFlags.GetProperty,
						null,
						this.callItem,
						null).ToString();
			}
		}

		public System.String LastInfo
		{
			get
			{
				return this.callItem.GetType().InvokeMember("LastInfo",
						BindingFlags.GetProperty,
						null,
						this.callItem,
						null).ToString();
			}
		}

		public System.String Number
		{
			get
			{
				return this.callItem.GetType().InvokeMember("Number",
						BindingFlags.GetProperty,
						null,
						this.callItem,
						null).ToString();
			}
		}

		public bool GotoRecord()
		{
			// Invoke the method.
			System.Object obj = this.callItem.GetType().InvokeMember("GotoRecord",
								  BindingFlags.InvokeMethod, null,
								  this.callItem,
								  null);

			// A null result or a non-boolean text such as "0" throws instead of returning false.
			return System.Boolean.Parse(obj.ToString());
		}

		/// <summary>
		/// The result of Remove is discarded; only the COM side effect matters.
		/// </summary>
		public void Remove()
		{
			// Invoke the method.
			System.Object obj = this.callItem.GetType().InvokeMember("Remove",
								  BindingFlags.InvokeMethod, null,
								  this.callItem,
								  null);
		}

		#endregion
	}
}
