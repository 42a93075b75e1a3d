namespace evrilix.cRM.COM
{
	using System;

	public class ToDos : IDisposable
	{
		private Object toDos = null;
		private Finalizer finalizer;

		public ToDos(Object toDos)
		{
			this.toDos = toDos;
			finalizer = new Finalizer(this.toDos);
			ObjectRefList.Instance.Add(this);
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Creating ToDos!");
		}

		~ToDos()
		{
			Dispose();
		}

		public void Dispose()
		{
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) ToDos!");
			if (finalizer != null)
				finalizer.Dispose();
		}

		public bool IsNull()
		{
			return toDos == null;
		}

		public long Count
		{
			get
			{
				return Int64.Parse(toDos.GetType().InvokeMember("Count", System.Reflection.BindingFlags.GetProperty, null, this.toDos, null).ToString());
			}
		}

		public ToDo Add()
		{
			object todo = toDos.GetType().InvokeMember("Add", System.Reflection.BindingFlags.InvokeMethod, null, this.toDos, null);
			return (todo != null) ? new ToDo(todo) : null;
		}

		public ToDo Item(long index)
		{
			object[] paramtype = { index };
			object todo = toDos.GetType().InvokeMember("Item", System.Reflection.BindingFlags.InvokeMethod, null, this.toDos, paramtype);
			return (todo != null) ? new ToDo(todo) : null;
		}

		public ToDo ItemByUniqueID(string uniqueID)
		{
			object[] paramtype = { uniqueID };
			ToDo todo = null;
			// Uses the same null check as Item, written with a local. A null uniqueID is passed
			// through unchanged.
			object ret = toDos.GetType().InvokeMember("ItemByUniqueID", System.Reflection.BindingFlags.InvokeMethod, null, this.toDos, paramtype);
			if (ret != null)
				todo = new ToDo(ret);
			return todo;
		}

		public bool Remove(long index)
		{
			object[] paramtype = { index };
			object bRet = toDos.GetType().InvokeMember("Remove", System.Reflection.BindingFlags.InvokeMethod, null, this.toDos, paramtype);
			return Boolean.Parse(bRet.ToString());
		}

		public bool RemoveAll()
		{
			object bRet = toDos.GetType().InvokeMember("RemoveAll", System.Reflection.BindingFlags.InvokeMethod, null, this.toDos, null);
			// Takes no arguments and returns the object's True or False, parsed as in Remove.
			return Boolean.Parse(bRet.ToString());
		}

		public bool SetFilter(long filterType, string hostDatabase, string hostRecordID, string userName)
		{
			// The four values go in this order as positional arguments, with filterType boxed as
			// Int64.
			object[] paramtype = { filterType, hostDatabase, hostRecordID, userName };
			object bRet = toDos.GetType().InvokeMember("SetFilter", System.Reflection.BindingFlags.InvokeMethod, null, this.toDos, paramtype);
			return Boolean.Parse(bRet.ToString());
		}
	}
}
