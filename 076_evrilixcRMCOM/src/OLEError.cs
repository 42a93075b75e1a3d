/*
 * Wraps a late-bound error object and exposes its code, text and native code, each read by name
 * through InvokeMember. The constructor stores the object, hands it to a Finalizer and registers
 * the wrapper in ObjectRefList; SQLShellApplication.LastError only builds one for a non-null
 * object.
 */
using System;
using System.Diagnostics;
using System.Reflection;

namespace evrilix.cRM.COM
{
  public class OLEError : IDisposable
  {
    private object oleError;
    private Finalizer finalizer;

    public OLEError(object oleError)
    {
      this.oleError = oleError;
      finalizer = new Finalizer(this.oleError);

      ObjectRefList.Instance.Add(this);
      Trace.WriteLine(">>>>>>>>>>> Creating OLEError!");
    }

    #region Properties
    public Int64 ErrorCode
    {
      get
      {
        var result = this.oleError.GetType().InvokeMember("ErrorCode", BindingFlags.GetProperty, null, this.oleError, null);
        // The code goes through its text form, so a boxed -5 gives "-5" and then -5; text beyond
        // the Int64 range throws OverflowException.
        return Int64.Parse(result.ToString());
      }
    }

    public string ErrorText
    {
      get
      {
        var result = this.oleError.GetType().InvokeMember("ErrorText", BindingFlags.GetProperty, null, this.oleError, null);
        return result.ToString();
      }
    }

    public Int64 NativeErrorCode
    {
      get
      {
        var result = this.oleError.GetType().InvokeMember("NativeErrorCode", BindingFlags.GetProperty, null, this.oleError, null);
        return Int64.Parse(result.ToString());
      }
    }
    #endregion Properties

    #region IDisposable Members

    ~OLEError()
    {
      Dispose();
    }

    public void Dispose()
    {
      Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) OLEError!");
      if (finalizer != null)
        finalizer.Dispose();
    }

    #endregion
  }
}
