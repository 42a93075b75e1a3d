/*
 * Turns a setting string into a function that enumerates order codes, given two order codes as
 * input.
 */
namespace CYSADEX.Business.Product
{
    using System;
    using System.Collections.Generic;
    using CYSADEX.Core.Model.IOC;

    public interface IAccessoryEnumeratorFactory
    {
        Func<IOrderCode, IOrderCode, IEnumerator<IOrderCode>> BuildGetEnumeratorFunction(string setting);
    }
}
