/*
 * Wraps late-bound objects of an appointment API in typed classes: Appointment, its Attendees and
 * Attendee, Categories and Category, and Links and Link. Each wrapper stores the raw object. Every
 * property and method forwards by name through Type.InvokeMember and converts the result with
 * ToString, then Boolean.Parse, Int64.Parse or DateTime.Parse where a typed value is needed. Child
 * collections are reached through Appointment's properties, which build a new wrapper on each
 * read. Every constructor pairs the raw object with a Finalizer and registers the wrapper in
 * ObjectRefList.Instance, and both Dispose and the destructor hand off to that Finalizer.
 */
namespace evrilix.cRM.COM
{
	using System;

	/// <summary>
	/// Each member looks up its target by name on the runtime type of the wrapped object at call
	/// time. A misspelled or missing name therefore fails only when that member is used, as a
	/// reflection exception, and never at compile time.
	/// </summary>
	public class Appointment : IDisposable
	{
		/// <summary>
		/// The raw object that every member forwards to. The constructor does not check it for
		/// null. If it is null, every member except IsNull and Dispose throws
		/// NullReferenceException from the GetType call.
		/// </summary>
		private Object appointment = null;
		/// <summary>
		/// Built from the wrapped object in the constructor. Dispose acts only through it and skips
		/// the call when it is null.
		/// </summary>
		private Finalizer finalizer;

		public Appointment(Object appointment)
		{
			this.appointment = appointment;
			// The Finalizer receives the raw object, not this wrapper.
			finalizer = new Finalizer(this.appointment);
			// Add is called once per wrapper, so reading a child property twice registers two
			// separate wrappers.
			ObjectRefList.Instance.Add(this);
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Creating Appointment!");
		}

		/// <summary>
		/// Reuses Dispose, so the trace message says "by Dispose" whether cleanup comes from an
		/// explicit call or from finalization.
		/// </summary>
		~Appointment()
		{
			Dispose();
		}

		/// <summary>
		/// The finalizer field is not cleared here, so an explicit call and a later run of the
		/// destructor each reach finalizer.Dispose.
		/// </summary>
		public void Dispose()
		{
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) Appointment!");
			if (finalizer != null)
				finalizer.Dispose();
		}

		/// <summary>
		/// True only when the wrapper was built around null. The child-property getters return null
		/// instead of such a wrapper, so this case comes only from direct construction.
		/// </summary>
		public bool IsNull()
		{
			return appointment == null;
		}

		public string ActionData
		{
			get
			{
				// Reads by name with GetProperty and converts with ToString, so a non-string value
				// such as a number comes back as text. A null result throws NullReferenceException
				// instead of returning null.
				return appointment.GetType().InvokeMember("ActionData", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString();
			}
			set
			{
				// The value travels in a one-element argument array that SetProperty hands to the
				// named member, and the call's result is discarded.
				object[] args = new object[]{ value };
				appointment.GetType().InvokeMember("ActionData", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public string ActionID
		{
			get
			{
				return appointment.GetType().InvokeMember("ActionID", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString();
			}
			set
			{
				object[] args = new object[]{ value };
				appointment.GetType().InvokeMember("ActionID", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public bool AllDayEvent
		{
			get
			{
				object aRet = appointment.GetType().InvokeMember("AllDayevent", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null);
				// Boolean.Parse accepts only the texts True and False, in any letter case. A boxed
				// bool round-trips (true gives "True", which gives true), while a numeric result
				// such as 1 throws FormatException.
				return Boolean.Parse(aRet.ToString());
			}
			set
			{
				object[] args = new object[]{ value };
				appointment.GetType().InvokeMember("AllDayEvent", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public Attendees Attendees
		{
			get
			{
				object attendees = appointment.GetType().InvokeMember("Attendees", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null);
				// A null from the object yields null rather than a wrapper. Otherwise each read
				// builds a fresh Attendees with its own Finalizer and list entry, even over the
				// same underlying object.
				return (attendees != null) ? new Attendees(attendees) : null;
			}
		}

		public string Body
		{
			get
			{
				return appointment.GetType().InvokeMember("Body", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString();
			}
			set
			{
				object[] args = new object[]{ value };
				appointment.GetType().InvokeMember("Body", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public string BodyPlain
		{
			get
			{
				return appointment.GetType().InvokeMember("BodyPlain", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString();
			}
			set
			{
				object[] args = new object[]{ value };
				appointment.GetType().InvokeMember("BodyPlain", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public Categories Categories
		{
			get
			{
				object categories = appointment.GetType().InvokeMember("Categories", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null);
				return (categories != null) ? new Categories(categories) : null;
			}
		}

		public string ChangeDate
		{
			get
			{
				// Read and written as plain text, unlike CreationDate, End and Start, which are
				// parsed into DateTime.
				return appointment.GetType().InvokeMember("ChangeDate", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString();
			}
			set
			{
				object[] args = new object[]{ value };
				appointment.GetType().InvokeMember("ChangeDate", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public string ChangeUser
		{
			get
			{
				return appointment.GetType().InvokeMember("ChangeUser", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString();
			}
			set
			{
				object[] args = new object[]{ value };
				appointment.GetType().InvokeMember("ChangeUser", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public string Contact
		{
			get
			{
				return appointment.GetType().InvokeMember("Contact", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString();
			}
			set
			{
				object[] args = new object[]{ value };
				appointment.GetType().InvokeMember("Contact", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public DateTime CreationDate
		{
			get
			{
				// The value goes through ToString and DateTime.Parse, both under the current
				// culture. If it is a date value, the default text keeps only whole seconds, so a
				// time of 10:15:30.750 comes back as 10:15:30.
				return DateTime.Parse(appointment.GetType().InvokeMember("CreationDate", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString());
			}
		}

		public string CreationUser
		{
			get
			{
				return appointment.GetType().InvokeMember("CreationUser", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString();
			}
		}

		public DateTime End
		{
			get
			{
				// Uses the same text round trip as CreationDate, and a null result throws before
				// parsing.
				return DateTime.Parse(appointment.GetType().InvokeMember("End", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString());
			}
			set
			{
				object[] args = new object[]{ value };
				// The setter passes the DateTime object itself, not text, so a value with
				// fractions of a second may not read back equal.
				appointment.GetType().InvokeMember("End", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public string ExtUserData1
		{
			get
			{
				return appointment.GetType().InvokeMember("ExtUserData1", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString();
			}
			set
			{
				object[] args = new object[]{ value };
				appointment.GetType().InvokeMember("ExtUserData1", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public string ExtUserData2
		{
			get
			{
				return appointment.GetType().InvokeMember("ExtUserData2", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString();
			}
			set
			{
				object[] args = new object[]{ value };
				appointment.GetType().InvokeMember("ExtUserData2", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public string HostDatabase
		{
			get
			{
				return appointment.GetType().InvokeMember("HostDatabase", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString();
			}
			set
			{
				object[] args = new object[]{ value };
				appointment.GetType().InvokeMember("HostDatabase", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public string HostID
		{
			get
			{
				return appointment.GetType().InvokeMember("HostID", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString();
			}
			set
			{
				object[] args = new object[]{ value };
				appointment.GetType().InvokeMember("HostID", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}
		public string HostRecordID
		{
			get
			{
				return appointment.GetType().InvokeMember("HostRecordID", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString();
			}
			set
			{
				object[] args = new object[]{ value };
				appointment.GetType().InvokeMember("HostRecordID", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public bool IsRecurring
		{
			get
			{
				// Read-only here, with no setter defined. It is parsed like the other bool
				// getters, so a non-True/False text throws FormatException.
				return Boolean.Parse(appointment.GetType().InvokeMember("IsRecurring", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString());
			}
		}

		public long Importance
		{
			get
			{
				// Int64.Parse reads the decimal text of any integer type: a boxed int 2 becomes
				// "2" and then 2L. A fractional or empty text throws FormatException.
				return Int64.Parse(appointment.GetType().InvokeMember("Importance", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString());
			}
			set
			{
				object[] args = new object[]{ value };
				// The argument is a boxed Int64, whatever integer type the getter's object
				// returns.
				appointment.GetType().InvokeMember("Importance", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public Links Links
		{
			get
			{
				object links = appointment.GetType().InvokeMember("Links", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null);
				return (links != null) ? new Links(links) : null;
			}
		}

		public string Location
		{
			get
			{
				return appointment.GetType().InvokeMember("Location", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString();
			}
			set
			{
				object[] args = new object[]{ value };
				appointment.GetType().InvokeMember("Location", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public bool Private
		{
			get
			{
				return Boolean.Parse(appointment.GetType().InvokeMember("Private", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString());
			}
			set
			{
				object[] args = new object[]{ value };
				appointment.GetType().InvokeMember("Private", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public RecurrencePattern RecurrencePattern
		{
			get
			{
				object recurrencePattern = appointment.GetType().InvokeMember("RecurrencePattern", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null);
				// As with Attendees, a null from the object means no wrapper is returned. This
				// getter does not consult IsRecurring.
				return (recurrencePattern != null) ? new RecurrencePattern(recurrencePattern) : null;
			}
		}

		public bool Reminder
		{
			get
			{
				return Boolean.Parse(appointment.GetType().InvokeMember("Reminder", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString());
			}
			set
			{
				object[] args = new object[]{ value };
				appointment.GetType().InvokeMember("Reminder", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public long ReminderMinutesBeforeStart
		{
			get
			{
				// Parsed as for Importance, so a result of 15 becomes 15L.
				return Int64.Parse(appointment.GetType().InvokeMember("ReminderMinutesBeforeStart", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString());
			}
			set
			{
				object[] args = new object[]{ value };
				appointment.GetType().InvokeMember("ReminderMinutesBeforeStart", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public DateTime Start
		{
			get
			{
				return DateTime.Parse(appointment.GetType().InvokeMember("Start", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString());
			}
			set
			{
				object[] args = new object[]{ value };
				// Like End, the setter passes the DateTime object, while the getter parses text
				// back under the current culture.
				appointment.GetType().InvokeMember("Start", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public string Subject
		{
			get
			{
				return appointment.GetType().InvokeMember("Subject", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString();
			}
			set
			{
				object[] args = new object[]{ value };
				appointment.GetType().InvokeMember("Subject", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public string TimeStamp
		{
			get
			{
				// Kept as text in both directions, with no parsing or formatting in this wrapper.
				return appointment.GetType().InvokeMember("TimeStamp", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString();
			}
			set
			{
				object[] args = new object[]{ value };
				appointment.GetType().InvokeMember("TimeStamp", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public string UniqueID
		{
			get
			{
				return appointment.GetType().InvokeMember("UniqueID", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString();
			}
		}

		public string User
		{
			get
			{
				return appointment.GetType().InvokeMember("User", System.Reflection.BindingFlags.GetProperty, null, this.appointment, null).ToString();
			}
			set
			{
				object[] args = new object[]{ value };
				appointment.GetType().InvokeMember("User", System.Reflection.BindingFlags.SetProperty, null, this.appointment, args);
			}
		}

		public bool ClearRecurrencePattern()
		{
			// A null argument array calls the method with no parameters. The result must print as
			// True or False: otherwise Boolean.Parse throws, and a null result throws
			// NullReferenceException.
			object bRet = appointment.GetType().InvokeMember("ClearRecurrencePattern", System.Reflection.BindingFlags.InvokeMethod, null, this.appointment, null);
			return Boolean.Parse(bRet.ToString());
		}

		public bool Display()
		{
			// Both Display overloads target the same member name, and the argument count (none
			// here, one bool below) selects which call the object receives.
			object bRet = appointment.GetType().InvokeMember("Display", System.Reflection.BindingFlags.InvokeMethod, null, this.appointment, null);
			return Boolean.Parse(bRet.ToString());
		}

		public bool Display(bool modal)
		{
			object[] paramtype = { modal };
			object bRet = appointment.GetType().InvokeMember("Display", System.Reflection.BindingFlags.InvokeMethod, null, this.appointment, paramtype);
			return Boolean.Parse(bRet.ToString());
		}

		public bool ExportAsiCal(string savePath)
		{
			// The path is passed unchanged, and this wrapper does not check it.
			object[] paramtype = { savePath };
			object bRet = appointment.GetType().InvokeMember("ExportAsiCal", System.Reflection.BindingFlags.InvokeMethod, null, this.appointment, paramtype);
			return Boolean.Parse(bRet.ToString());
		}

		public bool Remove()
		{
			object bRet = appointment.GetType().InvokeMember("Remove", System.Reflection.BindingFlags.InvokeMethod, null, this.appointment, null);
			return Boolean.Parse(bRet.ToString());
		}

		public bool Save()
		{
			object bRet = appointment.GetType().InvokeMember("Save", System.Reflection.BindingFlags.InvokeMethod, null, this.appointment, null);
			// A False result is returned as false, not raised as an exception, so the outcome of
			// the save is known only from the return value.
			return Boolean.Parse(bRet.ToString());
		}
	}

	/// <summary>
	/// Collection wrapper whose lookups return a new Attendee wrapper on every call, or null when
	/// the object returns null.
	/// </summary>
	public class Attendees : IDisposable
	{
		private Object attendees = null;
		private Finalizer finalizer;

		/// <summary>
		/// The parameter is the raw collection object and is stored without a null check.
		/// </summary>
		public Attendees(Object Attendees)
		{
			attendees = Attendees;
			finalizer = new Finalizer(attendees);
			ObjectRefList.Instance.Add(this);
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Creating Attendees!");
		}

		~Attendees()
		{
			Dispose();
		}

		public void Dispose()
		{
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) Attendees!");
			if (finalizer != null)
				finalizer.Dispose();
		}

		public bool IsNull()
		{
			return attendees == null;
		}

		public long Count
		{
			get
			{
				// Uses the same Int64.Parse conversion as Appointment.Importance.
				return Int64.Parse(attendees.GetType().InvokeMember("Count", System.Reflection.BindingFlags.GetProperty, null, attendees, null).ToString());
			}
		}

		public Attendee Add()
		{
			object attendee = attendees.GetType().InvokeMember("Add", System.Reflection.BindingFlags.InvokeMethod, null, this.attendees, null);
			return (attendee != null) ? new Attendee(attendee) : null;
		}

		public Attendee Item(long index)
		{
			// The index is boxed as Int64 and handed over unchanged. This code does not check its
			// range or its base.
			object[] paramtype = { index };
			object attendee = attendees.GetType().InvokeMember("Item", System.Reflection.BindingFlags.InvokeMethod, null, this.attendees, paramtype);
			return (attendee != null) ? new Attendee(attendee) : null;
		}

		public Attendee ItemByName(string ItemByName)
		{
			object[] paramtype = { ItemByName };
			object attendee = attendees.GetType().InvokeMember("ItemByName", System.Reflection.BindingFlags.InvokeMethod, null, this.attendees, paramtype);
			return (attendee != null) ? new Attendee(attendee) : null;
		}

		public bool Remove(long index)
		{
			object[] paramtype = { index };
			object bRet = attendees.GetType().InvokeMember("Remove", System.Reflection.BindingFlags.InvokeMethod, null, this.attendees, paramtype);
			// Returns the object's own True or False. Attendee wrappers already handed out for the
			// removed entry are left as they are.
			return Boolean.Parse(bRet.ToString());
		}

		public bool RemoveByName(string name)
		{
			object[] paramtype = { name };
			// Matches by the given name on the object's side. A result that is not True or False
			// throws FormatException.
			object bRet = attendees.GetType().InvokeMember("RemoveByName", System.Reflection.BindingFlags.InvokeMethod, null, this.attendees, paramtype);
			return Boolean.Parse(bRet.ToString());
		}
	}

	/// <summary>
	/// Read-only wrapper that exposes Name and Type through getters only.
	/// </summary>
	public class Attendee : IDisposable
	{
		private Object attendee = null;
		private Finalizer finalizer;

		public Attendee(Object Attendees)
		{
			attendee = Attendees;
			finalizer = new Finalizer(attendee);
			ObjectRefList.Instance.Add(this);
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Creating Attendee!");
		}

		~Attendee()
		{
			Dispose();
		}

		public void Dispose()
		{
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) Attendee!");
			if (finalizer != null)
				finalizer.Dispose();
		}

		public bool IsNull()
		{
			return attendee == null;
		}

		public string Name
		{
			get
			{
				// The name is fetched into a local before conversion, and a null name throws
				// NullReferenceException at ToString.
				object sName = attendee.GetType().InvokeMember("Name", System.Reflection.BindingFlags.GetProperty, null, this.attendee, null);
				return sName.ToString();
			}
		}

		public long Type
		{
			get
			{
				// Returns the object's numeric code as a long, and this code gives it no further
				// meaning.
				return Int64.Parse(attendee.GetType().InvokeMember("Type", System.Reflection.BindingFlags.GetProperty, null, this.attendee, null).ToString());
			}
		}
	}

	/// <summary>
	/// Same collection pattern as Attendees, but with no remove-by-name.
	/// </summary>
	public class Categories : IDisposable
	{
		private Object categories = null;
		private Finalizer finalizer;

		/// <summary>
		/// The parameter name is reused from Attendees, but the value is the raw categories object.
		/// </summary>
		public Categories(Object Attendees)
		{
			categories = Attendees;
			finalizer = new Finalizer(categories);
			ObjectRefList.Instance.Add(this);
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Creating Categories!");
		}

		~Categories()
		{
			Dispose();
		}

		public void Dispose()
		{
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) Categories!");
			if (finalizer != null)
				finalizer.Dispose();
		}

		public bool IsNull()
		{
			return categories == null;
		}

		public long Count
		{
			get
			{
				return Int64.Parse(categories.GetType().InvokeMember("Count", System.Reflection.BindingFlags.GetProperty, null, this.categories, null).ToString());
			}
		}

		public Category Add()
		{
			// Add takes no arguments. The new entry comes back as the call's result and is
			// wrapped, or null is returned if the result is null.
			object category = categories.GetType().InvokeMember("Add", System.Reflection.BindingFlags.InvokeMethod, null, this.categories, null);
			return (category != null) ? new Category(category) : null;
		}

		public Category Item(long index)
		{
			object[] paramtype = { index };
			object category = categories.GetType().InvokeMember("Item", System.Reflection.BindingFlags.InvokeMethod, null, this.categories, paramtype);
			return (category != null) ? new Category(category) : null;
		}

		public Category ItemByName(string ItemByName)
		{
			object[] paramtype = { ItemByName };
			object category = categories.GetType().InvokeMember("ItemByName", System.Reflection.BindingFlags.InvokeMethod, null, this.categories, paramtype);
			return (category != null) ? new Category(category) : null;
		}

		public bool Remove(long index)
		{
			object[] paramtype = { index };
			object bRet = categories.GetType().InvokeMember("Remove", System.Reflection.BindingFlags.InvokeMethod, null, this.categories, paramtype);
			return Boolean.Parse(bRet.ToString());
		}
	}

	public class Category : IDisposable
	{
		private Object category = null;
		private Finalizer finalizer;

		public Category(Object Attendees)
		{
			category = Attendees;
			finalizer = new Finalizer(category);
			ObjectRefList.Instance.Add(this);
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Creating Category!");
		}

		~Category()
		{
			Dispose();
		}

		public void Dispose()
		{
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) Category!");
			if (finalizer != null)
				finalizer.Dispose();
		}

		public bool IsNull()
		{
			return category == null;
		}

		public string ID
		{
			get
			{
				return category.GetType().InvokeMember("ID", System.Reflection.BindingFlags.GetProperty, null, this.category, null).ToString();
			}
		}

		public string Name
		{
			get
			{
				return category.GetType().InvokeMember("Name", System.Reflection.BindingFlags.GetProperty, null, this.category, null).ToString();
			}
		}

		public long Symbol
		{
			get
			{
				// Parsed like Importance, so non-integer text throws FormatException.
				return Int64.Parse(category.GetType().InvokeMember("Symbol", System.Reflection.BindingFlags.GetProperty, null, this.category, null).ToString());
			}
		}
	}

	/// <summary>
	/// Unlike the other collections, Add takes an existing Link wrapper, and NewLink creates one.
	/// </summary>
	public class Links : IDisposable
	{
		private Object links = null;
		private Finalizer finalizer;

		public Links(Object Attendees)
		{
			links = Attendees;
			finalizer = new Finalizer(links);
			ObjectRefList.Instance.Add(this);
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Creating Links!");
		}

		~Links()
		{
			Dispose();
		}

		public void Dispose()
		{
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) Links!");
			if (finalizer != null)
				finalizer.Dispose();
		}

		public bool IsNull()
		{
			return links == null;
		}

		public long Count
		{
			get
			{
				return Int64.Parse(links.GetType().InvokeMember("Count", System.Reflection.BindingFlags.GetProperty, null, this.links, null).ToString());
			}
		}

		public bool Add(Link link)
		{
			// Passes the raw object from link.link rather than the wrapper. A null Link throws
			// NullReferenceException before the call. A Link from NewLink or Item can be passed
			// here.
			object[] paramtype = { link.link };
			object bRet = links.GetType().InvokeMember("Add", System.Reflection.BindingFlags.InvokeMethod, null, this.links, paramtype);
			return Boolean.Parse(bRet.ToString());
		}

		public Link Item(long index)
		{
			object[] paramtype = { index };
			object link = links.GetType().InvokeMember("Item", System.Reflection.BindingFlags.InvokeMethod, null, this.links, paramtype);
			return (link != null) ? new Link(link) : null;
		}

		public Link NewLink()
		{
			object link = links.GetType().InvokeMember("NewLink", System.Reflection.BindingFlags.InvokeMethod, null, this.links, null);
			// Returns a new wrapper around the object's result, or null when the result is null.
			return (link != null) ? new Link(link) : null;
		}

		public bool Remove(long index)
		{
			object[] paramtype = { index };
			// Parses the result inline, unlike the other Remove methods, with the same conversion
			// and the same exceptions.
			return Boolean.Parse(links.GetType().InvokeMember("Remove", System.Reflection.BindingFlags.InvokeMethod, null, this.links, paramtype).ToString());
		}
	}

	public class Link : IDisposable
	{
		/// <summary>
		/// Internal rather than private, because Links.Add reads it to pass the raw object to the
		/// collection.
		/// </summary>
		internal Object link = null;
		private Finalizer finalizer;

		public Link(Object Attendees)
		{
			link = Attendees;
			finalizer = new Finalizer(link);
			ObjectRefList.Instance.Add(this);
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Creating Link!");
		}

		~Link()
		{
			Dispose();
		}

		public void Dispose()
		{
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) Link!");
			if (finalizer != null)
				finalizer.Dispose();
		}

		public bool IsNull()
		{
			return link == null;
		}

		public string DisplayText
		{
			get
			{
				// Link's properties are read-only text, each converted with ToString, so a null
				// value throws.
				return link.GetType().InvokeMember("DisplayText", System.Reflection.BindingFlags.GetProperty, null, this.link, null).ToString();
			}
		}

		public string PrimaryKeyFldContent
		{
			get
			{
				return link.GetType().InvokeMember("PrimaryKeyFldContent", System.Reflection.BindingFlags.GetProperty, null, this.link, null).ToString();
			}
		}

		public string PrimaryKeyFldName
		{
			get
			{
				return link.GetType().InvokeMember("PrimaryKeyFldName", System.Reflection.BindingFlags.GetProperty, null, this.link, null).ToString();
			}
		}

		public string Project
		{
			get
			{
				return link.GetType().InvokeMember("Project", System.Reflection.BindingFlags.GetProperty, null, this.link, null).ToString();
			}
		}

		public string ViewName
		{
			get
			{
				return link.GetType().InvokeMember("ViewName", System.Reflection.BindingFlags.GetProperty, null, this.link, null).ToString();
			}
		}

		public string ViewFamily
		{
			get
			{
				return link.GetType().InvokeMember("ViewFamily", System.Reflection.BindingFlags.GetProperty, null, this.link, null).ToString();
			}
		}

		public string GetLinkAsString()
		{
			object sRet = link.GetType().InvokeMember("GetLinkAsString", System.Reflection.BindingFlags.InvokeMethod, null, this.link, null);
			// A null result throws NullReferenceException at ToString.
			return sRet.ToString();
		}

		public void SetLinkFromString(string link)
		{
			object[] paramtype = { link };
			// The parameter named link hides the field, so both uses need this.link. Without it,
			// GetType and the invocation would target the string argument.
			this.link.GetType().InvokeMember("SetLinkFromString", System.Reflection.BindingFlags.InvokeMethod, null, this.link, paramtype);
		}
	}
}
