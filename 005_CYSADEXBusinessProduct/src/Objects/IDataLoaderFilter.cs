/*
 * Filter on one field: it exposes a read-only map of expression parameters and computes an
 * IConvertible search value from the parameters the caller passes in.
 */
namespace CYSADEX.Business.Product.Objects
{
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;

    public interface IDataLoaderFilter : IBusinessObjectBase
    {
        string FieldName { get; }

        ReadOnlyDictionary<string, string> ExpressionParameters { get; }

        IConvertible GetSearchValue(Dictionary<string, object> parameters);
    }
}
