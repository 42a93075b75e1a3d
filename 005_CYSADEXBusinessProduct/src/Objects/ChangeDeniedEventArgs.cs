/*
 * Carries a message format string and its arguments, the arguments wrapped in a read-only
 * collection.
 */
using System;
using System.Collections.ObjectModel;

namespace CYSADEX.Business.Product.Objects
{
  public class ChangeDeniedEventArgs : EventArgs
  {
    internal ChangeDeniedEventArgs(string messageFormat, params string[] bla)
    {
      MessageFormat = messageFormat;
      MessageArgs = new ReadOnlyCollection<string>(bla);
    }

    public string MessageFormat { get; }
    public ReadOnlyCollection<string> MessageArgs { get; }
  }
}
