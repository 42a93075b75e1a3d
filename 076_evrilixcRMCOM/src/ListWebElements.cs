/*
 * Wraps a late-bound list of web elements and looks one up by its ID, returning a new registered
 * WebElement wrapper, or null when the list returns nothing. The stored object goes to a Finalizer
 * and the wrapper to ObjectRefList.
 */
using System;
using System.Reflection;
using System.Diagnostics;

namespace evrilix.cRM.COM
{
  public class ListWebElements : IDisposable
  {
    private object listWebElements;
    private Finalizer finalizer;

    public ListWebElements(Object listWebElements)
    {
      this.listWebElements = listWebElements;
      finalizer = new Finalizer(this.listWebElements);

      ObjectRefList.Instance.Add(this);
      Trace.WriteLine(">>>>>>>>>>> Creating ListWebElements!");
    }

    public WebElement ItemByName(string webElementID)
    {
      object[] args = new object[] { webElementID };
      var obj = this.listWebElements.GetType().InvokeMember("ItemByName", BindingFlags.InvokeMethod, null, this.listWebElements, args);
      WebElement wrapper = null;
      // A null result stays null instead of becoming a wrapper around null.
      if (obj != null)
        wrapper = new WebElement(obj);
      return wrapper;
    }

    #region IDisposable Members

    ~ListWebElements()
    {
      Dispose();
    }

    public void Dispose()
    {
      Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) ListWebElements!");
      if (finalizer != null)
        finalizer.Dispose();
    }
    #endregion
  }
}
