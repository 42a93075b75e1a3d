/*
 * Wraps a late-bound attachment collection, reporting its count and returning single items as new
 * Attachment wrappers. The constructor rejects a null object, passes it to a Finalizer and
 * registers itself in ObjectRefList; Dispose forwards to the Finalizer.
 */
using System;
using System.Diagnostics;
using System.Reflection;

namespace evrilix.cRM.COM
{
  public class Attachments : IDisposable
  {
    private object attachments;
    private Finalizer finalizer;

    public Attachments(object attachments)
    {
      if (attachments == null)
        throw new ArgumentNullException("Unable to create COM-Instance of Attachments");

      this.attachments = attachments;
      finalizer = new Finalizer(this.attachments);
      
      ObjectRefList.Instance.Add(this);
      Trace.WriteLine(">>>>>>>>>>> Creating Attachments!");
    }

    public bool IsNull()
    {
      return attachments == null;
    }

    public Int32 Count
    {
      get
      {
        var result = this.attachments.GetType().InvokeMember("Count", BindingFlags.GetProperty, null, this.attachments, null);
        // The count goes through its text form, so a boxed 3 becomes "3" and then 3; text outside
        // the Int32 range throws OverflowException.
        return Int32.Parse(result.ToString());
      }
    }

    public Attachment Item(Int64 index)
    {
      object[] args = new object[] { index };
      var obj = this.attachments.GetType().InvokeMember("Item", BindingFlags.InvokeMethod, null, this.attachments, args);
      // A null item gives null rather than a wrapper, since the Attachment constructor would throw
      // on null; each call builds and registers a fresh wrapper.
      if (obj != null)
        return new Attachment(obj);
      else
        return null;
    }

    #region IDisposable Members

    ~Attachments()
    {
      Dispose();
    }

    public void Dispose()
    {
      Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) Attachments!");
      if (finalizer != null)
        finalizer.Dispose();
    }

    #endregion
  }
}
