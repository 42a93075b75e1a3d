/*
 * Wraps a late-bound attachment object and reads its name or saves it to a path, calling each
 * member by name through InvokeMember at run time. The constructor rejects null, hands the object
 * to a Finalizer and registers the wrapper in the shared ObjectRefList; Dispose, called directly
 * or from the destructor, forwards to that Finalizer.
 */
using System;
using System.Diagnostics;
using System.Reflection;

namespace evrilix.cRM.COM
{
  public class Attachment : IDisposable
  {
    private object attachment;
    private Finalizer finalizer;

    public Attachment(object attachment)
    {
      if (attachment == null)
        throw new ArgumentNullException("Unable to create COM-Instance of Attachment");

      this.attachment = attachment;
      finalizer = new Finalizer(this.attachment);
      
      ObjectRefList.Instance.Add(this);
      Trace.WriteLine(">>>>>>>>>>> Creating Attachment!");
    }

    public bool IsNull()
    {
      return attachment == null;
    }

    public string Name
    {
      get
      {
        var res = this.attachment.GetType().InvokeMember("Name", BindingFlags.GetProperty, null, this.attachment, null);
        return res.ToString();
      }
    }

    public bool SaveAs(string path)
    {
      object[] args = new object[] { path };
      var res = this.attachment.GetType().InvokeMember("SaveAs", BindingFlags.InvokeMethod, null, this.attachment, args);
      // bool.Parse accepts only the text True or False, in any case and with surrounding
      // whitespace, and throws FormatException for any other text.
      return bool.Parse(res.ToString());
    }

    #region IDisposable Members

    ~Attachment()
    {
      Dispose();
    }

    public void Dispose()
    {
      Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) Attachment!");
      if (finalizer != null)
        finalizer.Dispose();
    }

    #endregion
  }
}
