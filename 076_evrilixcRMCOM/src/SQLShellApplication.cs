/*
 * Wraps a late-bound SQL shell object that runs raw command text and exposes its last error as an
 * OLEError wrapper. The constructor rejects null, passes the object to a Finalizer and adds the
 * wrapper to ObjectRefList; Dispose, also reached from the destructor, forwards to the Finalizer.
 */
using System;
using System.Diagnostics;
using System.Reflection;

namespace evrilix.cRM.COM
{
  public class SQLShellApplication : IDisposable
  {
    private object sqlShell;
    private Finalizer finalizer;

    public SQLShellApplication(object sqlShell)
    {
      if (sqlShell == null)
        throw new ArgumentNullException("Unable to create COM-Instance of SQLShell");

      this.sqlShell = sqlShell;
      finalizer = new Finalizer(sqlShell);

      ObjectRefList.Instance.Add(this);
      Trace.WriteLine(">>>>>>>>>>> Creating SQLShellApplication!");
    }

    public bool IsNull()
    {
      return sqlShell == null;
    }

    #region Properties
    public OLEError LastError
    {
      get
      {
        var obj = this.sqlShell.GetType().InvokeMember("LastError", BindingFlags.GetProperty, null, this.sqlShell, null);
        // A null error object yields null, so callers must check before reading ErrorCode; each
        // read builds a new registered wrapper.
        if (obj != null)
          return new OLEError(obj);
        else
          return null;
      }
    }
    #endregion Properties

    public Int64 ExecuteCommandRaw(string command)
    {
      object[] args = new object[] { command };
      var result = this.sqlShell.GetType().InvokeMember("ExecuteCommandRaw", BindingFlags.InvokeMethod, null, this.sqlShell, args);
      return Int64.Parse(result.ToString());
    }

    #region IDisposable Members

    ~SQLShellApplication()
    {
      Dispose();
    }

    public void Dispose()
    {
      Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) SQLShellApplication!");
      if (finalizer != null)
        finalizer.Dispose();
    }

    #endregion
  }
}
