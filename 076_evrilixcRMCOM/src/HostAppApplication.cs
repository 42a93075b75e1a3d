/*
 * Wraps the host application's late-bound object: it reads the current Mail, reads and writes
 * StopFurtherAction, reads Version, and passes text to the host's protocol and output methods.
 * Every call goes through InvokeMember by name on the stored object. The constructor rejects null,
 * hands the object to a Finalizer and adds the wrapper to ObjectRefList; Dispose, also run from
 * the destructor, forwards to that Finalizer.
 */
using System;
using System.Diagnostics;
using System.Reflection;

namespace evrilix.cRM.COM
{
  public class HostAppApplication : IDisposable
  {
    private object hostApp;
    private Finalizer finalizer;

    public HostAppApplication(object hostApp)
    {
      if (hostApp == null)
        throw new ArgumentNullException("Unable to create COM-Instance of HostApp");

      this.hostApp = hostApp;
      finalizer = new Finalizer(this.hostApp);

      ObjectRefList.Instance.Add(this);
      Trace.WriteLine(">>>>>>>>>>> Creating HostAppApplication!");
    }

    public bool IsNull()
    {
      return hostApp == null;
    }

    #region Properties
    public Mail Mail
    {
      get
      {
        // There is no null check here: a null result makes the Mail constructor throw
        // ArgumentNullException, and every read builds a new registered Mail wrapper.
        var obj = this.hostApp.GetType().InvokeMember("Mail", BindingFlags.GetProperty, null, this.hostApp, null);
        return new Mail(obj);
      }
    }
    public bool StopFurtherAction
    {
      get
      {
        var result = this.hostApp.GetType().InvokeMember("StopFurtherAction", BindingFlags.GetProperty, null, this.hostApp, null);
        // Only the text True or False, in any case, parses; any other text throws FormatException.
        return bool.Parse(result.ToString());
      }
      set
      {
        object[] args = new object[] { value };
        this.hostApp.GetType().InvokeMember("StopFurtherAction", BindingFlags.SetProperty, null, this.hostApp, args);
      }
    }
    public Int64 Version
    {
      get
      {
        var result = this.hostApp.GetType().InvokeMember("Version", BindingFlags.GetProperty, null, this.hostApp, null);
        return Int64.Parse(result.ToString());
      }
    }
    #endregion Properties

    public void AddProtocolEntry(string logEntry)
    {
      object[] args = new object[] { logEntry };
      this.hostApp.GetType().InvokeMember("AddProtocolEntry", BindingFlags.InvokeMethod, null, this.hostApp, args);
    }

    public void SetOutputString(string outputString)
    {
      object[] args = new object[] { outputString };
      this.hostApp.GetType().InvokeMember("SetOutputString", BindingFlags.InvokeMethod, null, this.hostApp, args);
    }

    public void SetOutputStringAppend(string outputString)
    {
      object[] args = new object[] { outputString };
      this.hostApp.GetType().InvokeMember("SetOutputStringAppend", BindingFlags.InvokeMethod, null, this.hostApp, args);
    }

    #region IDisposable Members

    ~HostAppApplication()
    {
      Dispose();
    }

    public void Dispose()
    {
      Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) HostAppApplication!");
      // The null check matters when the constructor threw before assigning finalizer, because the
      // destructor still runs on that half-built object.
      if (finalizer != null)
        finalizer.Dispose();
    }

    #endregion
  }
}
