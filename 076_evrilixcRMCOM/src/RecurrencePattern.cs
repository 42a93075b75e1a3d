/*
 * Exposes a recurrence pattern object as typed .NET properties. Each getter reads the member of
 * the same name from the wrapped object with InvokeMember and parses the result's text as Int64,
 * DateTime or Boolean. Each setter writes the typed value back unchanged. The constructor
 * registers the wrapper with ObjectRefList.Instance and creates a Finalizer for the wrapped
 * object; Dispose forwards to it. IsNull lets callers detect a wrapper around nothing before using
 * any property.
 */
using System;

namespace evrilix.cRM.COM
{
    public class RecurrencePattern : IDisposable
    {
        /// <summary>
        /// The wrapped object. Every property reaches it by name through InvokeMember, so a member
        /// it lacks only fails when that property is actually used.
        /// </summary>
        private object recurrencePattern;
        /// <summary>
        /// Created around the wrapped object in the constructor and disposed in Dispose. It is
        /// never reset, so each Dispose call reaches it again.
        /// </summary>
        private Finalizer finalizer;

        public RecurrencePattern(object recurrencePattern)
        {
            this.recurrencePattern = recurrencePattern;
            finalizer = new Finalizer(this.recurrencePattern);
            // Adds this wrapper to the shared ObjectRefList.Instance as part of construction.
            ObjectRefList.Instance.Add(this);
            System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Creating RecurrencePattern!");
        }
        ~RecurrencePattern()
        {
            // The destructor runs the same Dispose path. A wrapper that was already disposed
            // explicitly therefore reaches finalizer.Dispose a second time when it is collected.
            Dispose();
        }

        public void Dispose()
        {
            System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) RecurrencePattern!");
            if (finalizer != null)
            {
                finalizer.Dispose();
            }
        }
        
        /// <summary>
        /// Checks the wrapped reference itself. When it is null, every property below throws
        /// NullReferenceException, so test IsNull before touching them.
        /// </summary>
        public bool IsNull()
        {
            return (recurrencePattern == null);
        }

        public global::System.Int64 DayOfMonth
        {
            get
            {
                object returnItem = recurrencePattern.GetType().InvokeMember(@"DayOfMonth", System.Reflection.BindingFlags.GetProperty, null, recurrencePattern, null);
                // Numeric values are turned to text and then parsed: a returned 15 reads as "15"
                // and then 15L. A null result throws NullReferenceException, and non-numeric text
                // throws FormatException.
                return Int64.Parse(returnItem.ToString());
            }
            set
            {
                // Setters box the value as it is, so the wrapped object receives an Int64, not an
                // Int32.
                object[] parameters = new object[] { value };
                recurrencePattern.GetType().InvokeMember(@"DayOfMonth", System.Reflection.BindingFlags.SetProperty, null, recurrencePattern, parameters);
            }
        }
        
        public global::System.Int64 DayOfWeekMask
        {
            get
            {
                object returnItem = recurrencePattern.GetType().InvokeMember(@"DayOfWeekMask", System.Reflection.BindingFlags.GetProperty, null, recurrencePattern, null);
                // The mask is read and written as one whole number with no bit checks here, so any
                // Int64 passes through to the wrapped object.
                return Int64.Parse(returnItem.ToString());
            }
            set
            {
                object[] parameters = new object[] { value };
                recurrencePattern.GetType().InvokeMember(@"DayOfWeekMask", System.Reflection.BindingFlags.SetProperty, null, recurrencePattern, parameters);
            }
        }
        
        public global::System.Int64 Duration
        {
            get
            {
                object returnItem = recurrencePattern.GetType().InvokeMember(@"Duration", System.Reflection.BindingFlags.GetProperty, null, recurrencePattern, null);
                return Int64.Parse(returnItem.ToString());
            }
            set
            {
                object[] parameters = new object[] { value };
                recurrencePattern.GetType().InvokeMember(@"Duration", System.Reflection.BindingFlags.SetProperty, null, recurrencePattern, parameters);
            }
        }
        
        public global::System.DateTime EndTime
        {
            get
            {
                object returnItem = recurrencePattern.GetType().InvokeMember(@"EndTime", System.Reflection.BindingFlags.GetProperty, null, recurrencePattern, null);
                // A returned date is turned into text with the current culture's default format
                // and parsed back. Fractional seconds are lost on the way: 10:15:30.250 reads back
                // as 10:15:30.
                return DateTime.Parse(returnItem.ToString());
            }
            set
            {
                // The setter passes the DateTime itself, not text, so writing is not affected by
                // the culture step that reading goes through.
                object[] parameters = new object[] { value };
                recurrencePattern.GetType().InvokeMember(@"EndTime", System.Reflection.BindingFlags.SetProperty, null, recurrencePattern, parameters);
            }
        }
        
        public global::System.Int64 Instance
        {
            get
            {
                // This property only forwards to the wrapped object's own Instance member; it has
                // nothing to do with ObjectRefList.Instance.
                object returnItem = recurrencePattern.GetType().InvokeMember(@"Instance", System.Reflection.BindingFlags.GetProperty, null, recurrencePattern, null);
                return Int64.Parse(returnItem.ToString());
            }
            set
            {
                object[] parameters = new object[] { value };
                recurrencePattern.GetType().InvokeMember(@"Instance", System.Reflection.BindingFlags.SetProperty, null, recurrencePattern, parameters);
            }
        }
        
        public global::System.Int64 Interval
        {
            get
            {
                object returnItem = recurrencePattern.GetType().InvokeMember(@"Interval", System.Reflection.BindingFlags.GetProperty, null, recurrencePattern, null);
                return Int64.Parse(returnItem.ToString());
            }
            set
            {
                object[] parameters = new object[] { value };
                recurrencePattern.GetType().InvokeMember(@"Interval", System.Reflection.BindingFlags.SetProperty, null, recurrencePattern, parameters);
            }
        }
        
        public global::System.Int64 MonthOfYear
        {
            get
            {
                object returnItem = recurrencePattern.GetType().InvokeMember(@"MonthOfYear", System.Reflection.BindingFlags.GetProperty, null, recurrencePattern, null);
                return Int64.Parse(returnItem.ToString());
            }
            set
            {
                object[] parameters = new object[] { value };
                recurrencePattern.GetType().InvokeMember(@"MonthOfYear", System.Reflection.BindingFlags.SetProperty, null, recurrencePattern, parameters);
            }
        }
        
        public global::System.Boolean NoEndDate
        {
            get
            {
                object returnItem = recurrencePattern.GetType().InvokeMember(@"NoEndDate", System.Reflection.BindingFlags.GetProperty, null, recurrencePattern, null);
                // Boolean.Parse accepts only "True" or "False", in any letter case and with
                // surrounding whitespace ignored. A boxed bool works, but a numeric flag such as
                // -1 turned into text throws FormatException.
                return Boolean.Parse(returnItem.ToString());
            }
            set
            {
                object[] parameters = new object[] { value };
                recurrencePattern.GetType().InvokeMember(@"NoEndDate", System.Reflection.BindingFlags.SetProperty, null, recurrencePattern, parameters);
            }
        }
        
        public global::System.DateTime PatternEndDate
        {
            get
            {
                object returnItem = recurrencePattern.GetType().InvokeMember(@"PatternEndDate", System.Reflection.BindingFlags.GetProperty, null, recurrencePattern, null);
                // This getter goes through the same text round trip as EndTime. Text the current
                // culture cannot read throws FormatException.
                return DateTime.Parse(returnItem.ToString());
            }
            set
            {
                object[] parameters = new object[] { value };
                recurrencePattern.GetType().InvokeMember(@"PatternEndDate", System.Reflection.BindingFlags.SetProperty, null, recurrencePattern, parameters);
            }
        }
        
        public global::System.DateTime PatternStartDate
        {
            get
            {
                object returnItem = recurrencePattern.GetType().InvokeMember(@"PatternStartDate", System.Reflection.BindingFlags.GetProperty, null, recurrencePattern, null);
                return DateTime.Parse(returnItem.ToString());
            }
            set
            {
                object[] parameters = new object[] { value };
                recurrencePattern.GetType().InvokeMember(@"PatternStartDate", System.Reflection.BindingFlags.SetProperty, null, recurrencePattern, parameters);
            }
        }
        
        public global::System.Int64 RecurrenceType
        {
            get
            {
                object returnItem = recurrencePattern.GetType().InvokeMember(@"RecurrenceType", System.Reflection.BindingFlags.GetProperty, null, recurrencePattern, null);
                // The type code is passed through as a plain number; this class gives it no
                // meaning and checks no range.
                return Int64.Parse(returnItem.ToString());
            }
            set
            {
                object[] parameters = new object[] { value };
                recurrencePattern.GetType().InvokeMember(@"RecurrenceType", System.Reflection.BindingFlags.SetProperty, null, recurrencePattern, parameters);
            }
        }

        public global::System.DateTime StartTime
        {
            get
            {
                object returnItem = recurrencePattern.GetType().InvokeMember(@"StartTime", System.Reflection.BindingFlags.GetProperty, null, recurrencePattern, null);
                // The same culture-based parse as the other date properties applies here, so a
                // value's time part survives only down to whole seconds.
                return DateTime.Parse(returnItem.ToString());
            }
            set
            {
                object[] parameters = new object[] { value };
                recurrencePattern.GetType().InvokeMember(@"StartTime", System.Reflection.BindingFlags.SetProperty, null, recurrencePattern, parameters);
            }
        }
    }
}
