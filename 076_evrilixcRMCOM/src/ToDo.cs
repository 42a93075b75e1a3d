/*
 * Exposes a to-do record object as typed .NET properties and methods. Each scalar getter fetches
 * the wrapped object's member of the same name with InvokeMember and converts it: strings via
 * ToString, numbers with Int64.Parse, dates with DateTime.Parse and flags with Boolean.Parse. Each
 * setter passes its value back unchanged. Attendees, Categories and Links wrap returned
 * sub-objects in new wrapper instances. Display, ExportAsiCal, Remove and Save invoke methods
 * whose results are parsed as booleans. As in the other wrappers, construction registers with
 * ObjectRefList.Instance and creates a Finalizer, which Dispose forwards to.
 */
using System;

namespace evrilix.cRM.COM
{
    public class ToDo : IDisposable
    {
        /// <summary>
        /// The wrapped record. All members below reach it by name at run time, so a member name it
        /// does not have only fails when that member is used.
        /// </summary>
        private object toDo;
        /// <summary>
        /// Built around the wrapped record in the constructor. Dispose forwards to it every time
        /// Dispose is called, because it is never cleared.
        /// </summary>
        private Finalizer finalizer;

        public ToDo(object toDo)
        {
            this.toDo = toDo;
            finalizer = new Finalizer(this.toDo);
            // The wrapper joins the shared ObjectRefList.Instance as soon as it is built, before
            // any property is read.
            ObjectRefList.Instance.Add(this);
            System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Creating ToDo!");
        }

        ~ToDo()
        {
            // The destructor takes the same path as an explicit Dispose call. If both happen,
            // finalizer.Dispose runs twice.
            Dispose();
        }

        public void Dispose()
        {
            System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) ToDo!");
            if (finalizer != null)
            {
                finalizer.Dispose();
            }
        }

        /// <summary>
        /// Only the reference passed to the constructor is tested. If it is null, every property
        /// and method below throws NullReferenceException.
        /// </summary>
        public bool IsNull()
        {
            return (toDo == null);
        }
        
        public global::System.String ActionID
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"ActionID", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                // String properties return returnItem.ToString(). A null result throws
                // NullReferenceException instead of yielding null, and a non-string value comes
                // back as its text, e.g. a boxed 42 as "42".
                return returnItem.ToString();
            }
            set
            {
                // Setters hand the caller's value to the wrapped record without any checks here,
                // null included.
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"ActionID", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        public global::System.String Body
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"Body", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                return returnItem.ToString();
            }
            set
            {
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"Body", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        public global::System.String BodyPlain
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"BodyPlain", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                // Body and BodyPlain are separate members of the wrapped record; this class does
                // not copy or convert one into the other.
                return returnItem.ToString();
            }
            set
            {
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"BodyPlain", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        public global::System.DateTime ChangeDate
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"ChangeDate", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                // Read dates take a text detour under the current culture, so fractional seconds
                // are dropped: 09:00:05.750 reads back as 09:00:05.
                return DateTime.Parse(returnItem.ToString());
            }
            set
            {
                // Writes pass the DateTime object itself, so they skip the culture-dependent text
                // step used on reads.
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"ChangeDate", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        public global::System.String ChangeUser
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"ChangeUser", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                return returnItem.ToString();
            }
            set
            {
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"ChangeUser", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        public global::System.String Contact
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"Contact", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                return returnItem.ToString();
            }
            set
            {
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"Contact", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        public global::System.DateTime CreationDate
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"CreationDate", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                return DateTime.Parse(returnItem.ToString());
            }
            set
            {
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"CreationDate", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        public global::System.String CreationUser
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"CreationUser", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                return returnItem.ToString();
            }
            set
            {
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"CreationUser", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        public global::System.DateTime End
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"End", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                // As with Start, text the current culture cannot parse throws FormatException
                // rather than returning a default date.
                return DateTime.Parse(returnItem.ToString());
            }
            set
            {
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"End", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        public global::System.String ExtUserData1
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"ExtUserData1", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                return returnItem.ToString();
            }
            set
            {
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"ExtUserData1", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        public global::System.String ExtUserData2
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"ExtUserData2", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                return returnItem.ToString();
            }
            set
            {
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"ExtUserData2", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        public global::System.String HostDatabase
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"HostDatabase", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                return returnItem.ToString();
            }
            set
            {
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"HostDatabase", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        public global::System.String HostID
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"HostID", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                return returnItem.ToString();
            }
            set
            {
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"HostID", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        public global::System.String HostRecordID
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"HostRecordID", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                return returnItem.ToString();
            }
            set
            {
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"HostRecordID", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        public global::System.Int64 Importance
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"Importance", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                // The value is parsed from text as Int64: a returned 2 reads as 2L, and a
                // non-numeric value throws FormatException.
                return Int64.Parse(returnItem.ToString());
            }
            set
            {
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"Importance", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        public global::System.Int64 PercentComplete
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"PercentComplete", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                // No range is enforced in either direction here, so values outside 0 to 100 pass
                // through unchanged.
                return Int64.Parse(returnItem.ToString());
            }
            set
            {
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"PercentComplete", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        public global::System.Boolean Private
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"Private", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                // Boolean.Parse takes "True" or "False" in any case. A boxed bool converts
                // cleanly, while a number such as 0 turned into text throws FormatException.
                return Boolean.Parse(returnItem.ToString());
            }
            set
            {
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"Private", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        public global::System.Boolean Reminder
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"Reminder", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                // The flag is parsed the same way as Private, so only a boolean-looking text
                // result reads without an exception.
                return Boolean.Parse(returnItem.ToString());
            }
            set
            {
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"Reminder", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        public global::System.Int64 ReminderMinutesBeforeStart
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"ReminderMinutesBeforeStart", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                // The value is a count of minutes as Int64: writing 15 passes 15L through
                // unchanged, and reading parses "15" back to 15L.
                return Int64.Parse(returnItem.ToString());
            }
            set
            {
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"ReminderMinutesBeforeStart", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        public global::System.DateTime Start
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"Start", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                // The start date is parsed from text with the current culture, like the other date
                // properties. A null result throws before parsing.
                return DateTime.Parse(returnItem.ToString());
            }
            set
            {
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"Start", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        public global::System.String Subject
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"Subject", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                return returnItem.ToString();
            }
            set
            {
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"Subject", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        public global::System.String TimeStamp
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"TimeStamp", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                // The value is kept as text rather than parsed into a DateTime, so its format is
                // whatever the wrapped record's value prints as.
                return returnItem.ToString();
            }
            set
            {
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"TimeStamp", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        /// <summary>
        /// There is no setter, so this identifier can only be read through this wrapper.
        /// </summary>
        public global::System.String UniqueID
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"UniqueID", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                return returnItem.ToString();
            }
        }
        
        public global::System.String User
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"User", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                return returnItem.ToString();
            }
            set
            {
                object[] parameters = new object[] { value };
                toDo.GetType().InvokeMember(@"User", System.Reflection.BindingFlags.SetProperty, null, toDo, parameters);
            }
        }
        
        /// <summary>
        /// Each read builds a new Attendees wrapper around what the record returns, so two reads
        /// give two distinct wrappers. A null result stays null.
        /// </summary>
        public Attendees Attendees
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"Attendees", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                if (returnItem != null)
                {
                   return new Attendees(returnItem);
                }
                return null;
            }
        }
        
        /// <summary>
        /// Categories follows the same pattern: a fresh wrapper on every read, and null passes
        /// through as null.
        /// </summary>
        public Categories Categories
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"Categories", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                if (returnItem != null)
                {
                   return new Categories(returnItem);
                }
                return null;
            }
        }
        
        /// <summary>
        /// Links likewise returns a new wrapper per read, or null when the record returns nothing.
        /// </summary>
        public Links Links
        {
            get
            {
                object returnItem = toDo.GetType().InvokeMember(@"Links", System.Reflection.BindingFlags.GetProperty, null, toDo, null);
                if (returnItem != null)
                {
                   return new Links(returnItem);
                }
                return null;
            }
        }
        
        /// <summary>
        /// Calls Display with no arguments. The result's text goes through Boolean.Parse, so a null
        /// result throws.
        /// </summary>
        public global::System.Boolean Display()
        {
            object returnItem = toDo.GetType().InvokeMember(@"Display", System.Reflection.BindingFlags.InvokeMethod, null, toDo, null);
            return Boolean.Parse(returnItem.ToString());
        }
        
        /// <summary>
        /// Sends the modal flag as a single boxed bool; otherwise this overload behaves like the
        /// one without arguments.
        /// </summary>
        public global::System.Boolean Display(global::System.Boolean modal)
        {
            Object[] parameters = new object[] { modal };
            object returnItem = toDo.GetType().InvokeMember(@"Display", System.Reflection.BindingFlags.InvokeMethod, null, toDo, parameters);
            return Boolean.Parse(returnItem.ToString());
        }
        
        /// <summary>
        /// The save path is handed over as given, with no checks here. The success flag returns
        /// through Boolean.Parse.
        /// </summary>
        public global::System.Boolean ExportAsiCal(global::System.String savePath)
        {
            Object[] parameters = new object[] { savePath };
            object returnItem = toDo.GetType().InvokeMember(@"ExportAsiCal", System.Reflection.BindingFlags.InvokeMethod, null, toDo, parameters);
            return Boolean.Parse(returnItem.ToString());
        }
        
        /// <summary>
        /// Only calls the record's Remove. This wrapper, its Finalizer and its ObjectRefList entry
        /// are left as they are, so dispose of it separately.
        /// </summary>
        public global::System.Boolean Remove()
        {
            object returnItem = toDo.GetType().InvokeMember(@"Remove", System.Reflection.BindingFlags.InvokeMethod, null, toDo, null);
            return Boolean.Parse(returnItem.ToString());
        }
        
        /// <summary>
        /// Property setters write to the record immediately. Save is a separate call whose boolean
        /// result is parsed from text like the others.
        /// </summary>
        public global::System.Boolean Save()
        {
            object returnItem = toDo.GetType().InvokeMember(@"Save", System.Reflection.BindingFlags.InvokeMethod, null, toDo, null);
            return Boolean.Parse(returnItem.ToString());
        }
    }
}
