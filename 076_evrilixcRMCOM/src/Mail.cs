/*
 * Wraps a late-bound mail object: its read-only properties return text or an Attachments wrapper,
 * and its methods delete, forward, save or mark the mail as read. Each call uses InvokeMember by
 * name on the stored object, and the boolean results are parsed from the text of the returned
 * value. The constructor rejects null, hands the object to a Finalizer and registers the wrapper
 * in ObjectRefList; Dispose, also run from the destructor, forwards to the Finalizer.
 */
using System;
using System.Diagnostics;
using System.Reflection;

namespace evrilix.cRM.COM
{
  public class Mail : IDisposable
  {
    private object mail;
    private Finalizer finalizer;

    public Mail(object mail)
    {
      if (mail == null)
        throw new ArgumentNullException("Unable to create COM-Instance of Mail");

      this.mail = mail;
      finalizer = new Finalizer(this.mail);

      ObjectRefList.Instance.Add(this);
      Trace.WriteLine(">>>>>>>>>>> Creating Mail!");
    }

    public bool IsNull()
    {
      return mail == null;
    }

    #region Properties
    public Attachments Attachments
    {
      get
      {
        // Each read creates and registers a new Attachments wrapper; a null collection makes its
        // constructor throw ArgumentNullException.
        var obj = this.mail.GetType().InvokeMember("Attachments", BindingFlags.GetProperty, null, this.mail, null);
        return new Attachments(obj);
      }
    }
    public string BodyMessage
    {
      get
      {
        var result = this.mail.GetType().InvokeMember("BodyMessage", BindingFlags.GetProperty, null, this.mail, null);
        return result.ToString();
      }
    }
    public string Recipients
    {
      get
      {
        var result = this.mail.GetType().InvokeMember("Recipients", BindingFlags.GetProperty, null, this.mail, null);
        return result.ToString();
      }
    }
    public string SendDateTime
    {
      get
      {
        // The send time is returned as the text of whatever the object gives back, so when that
        // value is a DateTime its format follows the current culture.
        var result = this.mail.GetType().InvokeMember("SendDateTime", BindingFlags.GetProperty, null, this.mail, null);
        return result.ToString();
      }
    }
    public string Sender
    {
      get
      {
        var result = this.mail.GetType().InvokeMember("Sender", BindingFlags.GetProperty, null, this.mail, null);
        return result.ToString();
      }
    }
    public string SenderAddressResolved
    {
      get
      {
        var result = this.mail.GetType().InvokeMember("SenderAddressResolved", BindingFlags.GetProperty, null, this.mail, null);
        return result.ToString();
      }
    }
    public string Subject
    {
      get
      {
        var result = this.mail.GetType().InvokeMember("Subject", BindingFlags.GetProperty, null, this.mail, null);
        return result.ToString();
      }
    }
    #endregion Properties

    public bool Delete()
    {
      var result = this.mail.GetType().InvokeMember("Delete", BindingFlags.InvokeMethod, null, this.mail, null);
      // bool.Parse takes only True or False text, in any case, and throws FormatException
      // otherwise; Forward and SaveAs below parse their results the same way.
      return bool.Parse(result.ToString());
    }

    /// <summary>
    /// The three Forward overloads differ only in how many arguments reach the COM Forward method:
    /// none, the subject, or the subject and recipients.
    /// </summary>
    public bool Forward()
    {
      var result = this.mail.GetType().InvokeMember("Forward", BindingFlags.InvokeMethod, null, this.mail, null);
      return bool.Parse(result.ToString());
    }

    public bool Forward(string subject)
    {
      object[] args = new object[] { subject };
      var result = this.mail.GetType().InvokeMember("Forward", BindingFlags.InvokeMethod, null, this.mail, args);
      return bool.Parse(result.ToString());
    }

    public bool Forward(string subject, string recipients)
    {
      object[] args = new object[] { subject, recipients };
      var result = this.mail.GetType().InvokeMember("Forward", BindingFlags.InvokeMethod, null, this.mail, args);
      return bool.Parse(result.ToString());
    }

    public bool SaveAs(string path)
    {
      object[] args = new object[] { path };
      var result = this.mail.GetType().InvokeMember("SaveAs", BindingFlags.InvokeMethod, null, this.mail, args);
      return bool.Parse(result.ToString());
    }

    public void SetMarkAsRead()
    {
      // Nothing is returned; any result of the call is dropped.
      this.mail.GetType().InvokeMember("SetMarkAsRead", BindingFlags.InvokeMethod, null, this.mail, null);
    }

    #region IDisposable Members

    ~Mail()
    {
      Dispose();
    }

    public void Dispose()
    {
      Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) Mail!");
      if (finalizer != null)
        finalizer.Dispose();
    }

    #endregion
  }
}
