/*
 * Wraps a late-bound web element, reading its ID by name and returning the element's
 * InternetExplorer object typed through the SHDocVw interop types. The stored object is handed to
 * a Finalizer and the wrapper is registered in ObjectRefList; Dispose, also run from the
 * destructor, forwards to the Finalizer.
 */
using System;
using System.Reflection;
using System.Diagnostics;

namespace evrilix.cRM.COM
{
  public class WebElement : IDisposable
  {
    private object webElement;
    private Finalizer finalizer;

    public WebElement(Object webElement)
    {
      this.webElement = webElement;
      finalizer = new Finalizer(this.webElement);

      ObjectRefList.Instance.Add(this);
      Trace.WriteLine(">>>>>>>>>>> Creating WebElement!");
    }

    #region Properties
    public string ID
    {
      get
      {
        var result = this.webElement.GetType().InvokeMember("ID", BindingFlags.GetProperty, null, this.webElement, null);
        return result.ToString();
      }
    }
    #endregion Properties

    public SHDocVw.InternetExplorer IE()
    {
      var obj = this.webElement.GetType().InvokeMember("IE", BindingFlags.InvokeMethod, null, this.webElement, null);
      SHDocVw.InternetExplorer ie = null;
      // Null passes through as null; a non-null object that does not support the InternetExplorer
      // interface makes the cast throw InvalidCastException.
      if (obj != null)
        ie = (SHDocVw.InternetExplorer)obj;
      return ie;
    }

    #region IDisposable Members

    ~WebElement()
    {
      Dispose();
    }

    public void Dispose()
    {
      Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) WebElement!");
      if (finalizer != null)
        finalizer.Dispose();
    }
    #endregion
  }
}
