#pragma warning disable 1591

using System;
using System.Diagnostics;
using System.Reflection;

namespace evrilix.cRM.COM
{
	public class TimeManager : System.IDisposable
	{
		private System.Object timemanager;

		//Keeps track of instance variables.
		private Finalizer finalizer;

		/// <summary>
		/// The constructor is internal, so code outside this assembly cannot wrap an arbitrary
		/// object as a TimeManager, unlike the public Appointments constructor.
		/// </summary>
		internal TimeManager(System.Object timemanager)
		{
			this.timemanager = timemanager;

			this.finalizer = new Finalizer(this.timemanager);
			ObjectRefList.Instance.Add(this);
            
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Creating TimeManager!");
		}

		~TimeManager()
		{
			Dispose();
		}

		public void Dispose()
		{
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) TimeManager!");

			if (this.finalizer != null)
				this.finalizer.Dispose();
		}

		public bool IsNull()
		{
			return (this.timemanager == null);
		}

		#region ITimeManager Members

		public System.Int64 ActiveView
		{
			get 
			{
				System.Object obj = this.timemanager.GetType().InvokeMember("ActiveView",
					BindingFlags.GetProperty,
					null,
					this.timemanager,
					null);

				// The view number is parsed from text: a boxed 3 becomes "3" and then 3L, and a
				// null result throws at ToString.
				return System.Int64.Parse(obj.ToString());
			}
			set
			{
				// Assign values to aryParams
				object[] aryParams = { value };

				// The value is passed boxed as a 64-bit integer; any conversion to the COM
				// property's own type happens in the COM call.
				this.timemanager.GetType().InvokeMember("ActiveView",
					BindingFlags.SetProperty,
					null,
					this.timemanager,
					aryParams);
			}
		}

		public Appointments Appointments
		{
			get 
			{
				System.Object obj = this.timemanager.GetType().InvokeMember("Appointments",
					BindingFlags.GetProperty,
					null,
					this.timemanager,
					null);

				return ((obj == null) ? null : new Appointments(obj));
			}
		}

		public System.String CurrentUser
		{
			get 
			{
				System.Object obj = this.timemanager.GetType().InvokeMember("CurrentUser",
					BindingFlags.GetProperty,
					null,
					this.timemanager,
					null);

				// A null user value throws NullReferenceException here rather than returning null;
				// HostID behaves the same.
				return obj.ToString();
			}
		}

		public System.String HostID
		{
			get 
			{
				System.Object obj = this.timemanager.GetType().InvokeMember("HostID",
					BindingFlags.GetProperty,
					null,
					this.timemanager,
					null);

				return obj.ToString();
			}
		}

		public System.Boolean ShowReminder
		{
			get 
			{
				System.Object obj = this.timemanager.GetType().InvokeMember("ShowReminder",
					BindingFlags.GetProperty,
					null,
					this.timemanager,
					null);

				// ShowReminder has no setter, so it can only be read through this wrapper.
				return System.Boolean.Parse(obj.ToString());
			}
		}

		public ToDos ToDos
		{
			get 
			{
				System.Object obj = this.timemanager.GetType().InvokeMember("ToDos",
					BindingFlags.GetProperty,
					null,
					this.timemanager,
					null);

				return ((obj == null) ? null : new ToDos(obj));
			}
		}

		public System.DateTime ViewDate
		{
			get 
			{
				System.Object obj = this.timemanager.GetType().InvokeMember("ViewDate",
					BindingFlags.GetProperty,
					null,
					this.timemanager,
					null);

				// The date makes a round trip through text in the current culture. The default
				// format has no fractional seconds, so 10:15:30.500 comes back as 10:15:30.
				return DateTime.Parse(obj.ToString());
			}
			set
			{
				// Assign values to aryParams
				object[] aryParams = { value };

				// The setter passes the DateTime boxed as is, not as text, so only the getter
				// depends on culture formatting.
				this.timemanager.GetType().InvokeMember("ViewDate",
					BindingFlags.SetProperty,
					null,
					this.timemanager,
					aryParams);
			}
		}

		public System.Boolean Visible
		{
			get 
			{
				System.Object obj = this.timemanager.GetType().InvokeMember("Visible",
					BindingFlags.GetProperty,
					null,
					this.timemanager,
					null);

				return System.Boolean.Parse(obj.ToString());
			}
			set
			{
				// Assign values to aryParams
				object[] aryParams = { value };

				this.timemanager.GetType().InvokeMember("Visible",
					BindingFlags.SetProperty,
					null,
					this.timemanager,
					aryParams);
			}
		}

		public void UpdateViews()
		{
			// UpdateViews takes no arguments, and whatever the COM call returns is ignored.
			this.timemanager.GetType().InvokeMember("UpdateViews",
				BindingFlags.InvokeMethod,
				null,
				this.timemanager,
				null);
		}

		#endregion
	}


	public class Appointments : System.IDisposable
	{
		private System.Object appointments;

		//Keeps track of instance variables.
		private Finalizer finalizer;

		public Appointments(System.Object appointments)
		{
			this.appointments = appointments;

			this.finalizer = new Finalizer(this.appointments);
			ObjectRefList.Instance.Add(this);
            
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Creating Appointments!");
		}

		~Appointments()
		{
			Dispose();
		}

		public void Dispose()
		{
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) Appointments!");

			if (this.finalizer != null)
				this.finalizer.Dispose();
		}

		public bool IsNull()
		{
			return (this.appointments == null);
		}

		#region IAppointments Members

		public System.Int64 Count
		{
			get 
			{
				System.Object obj = this.appointments.GetType().InvokeMember("Count",
					BindingFlags.GetProperty,
					null,
					this.appointments,
					null);

				return System.Int64.Parse(obj.ToString());
			}
		}

		/// <summary>
		/// A new appointment is wrapped only when the COM Add returns an object; otherwise the
		/// caller gets null.
		/// </summary>
		public Appointment Add()
		{
			Appointment item = null;
			// Invoke the method
			System.Object obj = this.appointments.GetType().InvokeMember("Add",
				BindingFlags.InvokeMethod,
				null,
				this.appointments,
				null);

			if(obj != null)
				item = new Appointment(obj);

			return item;
		}

		/// <summary>
		/// The index is forwarded unchanged with no range check; a null result gives null.
		/// </summary>
		public Appointment Item(System.Int64 index)
		{
			// Assign values to aryParams
			object[] aryParams = { index };

			// Invoke the method
			System.Object obj = this.appointments.GetType().InvokeMember("Item",
				BindingFlags.InvokeMethod,
				null,
				this.appointments,
				aryParams);

			return ((obj == null) ? null : new Appointment(obj));
		}

		/// <summary>
		/// Looks an appointment up by its unique ID string. If nothing is returned, the result is
		/// null rather than an exception.
		/// </summary>
		public Appointment ItemByUniqueID(System.String uniqueID)
		{
			// Assign values to aryParams
			object[] aryParams = { uniqueID };

			Appointment appointment = null;
			// Invoke the method
			System.Object obj = this.appointments.GetType().InvokeMember("ItemByUniqueID",
				BindingFlags.InvokeMethod,
				null,
				this.appointments,
				aryParams);

			if(obj != null)
				appointment = new Appointment(obj);

			return appointment;
		}

		public System.Boolean Remove(System.Int64 index)
		{
			// Assign values to aryParams
			object[] aryParams = { index };

			// Invoke the method
			System.Object obj = this.appointments.GetType().InvokeMember("Remove",
				BindingFlags.InvokeMethod,
				null,
				this.appointments,
				aryParams);

			// The outcome is parsed from text, so a null or non-boolean result throws instead of
			// reading as false.
			return System.Boolean.Parse(obj.ToString());
		}

		public void RemoveAll()
		{
			// Invoke the method
			this.appointments.GetType().InvokeMember("RemoveAll",
				BindingFlags.InvokeMethod,
				null,
				this.appointments,
				null);
		}

		/// <summary>
		/// Arguments go by position in the order filterType, hostDatabase, hostRecordID, userName.
		/// The two numbers are passed as 64-bit values, and the boolean result is parsed from text.
		/// </summary>
		public System.Boolean SetFilter(System.Int64 filterType, System.String hostDatabase, System.Int64 hostRecordID, System.String userName)
		{
			// Assign values to aryParams
			object[] aryParams = { filterType, hostDatabase, hostRecordID, userName };

			// Invoke the method
			System.Object obj = this.appointments.GetType().InvokeMember("SetFilter",
				BindingFlags.InvokeMethod,
				null,
				this.appointments,
				aryParams);

			return System.Boolean.Parse(obj.ToString());
		}

		#endregion
	}
}
