using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace CYSADEX.Business.Product.Objects
{
    /// <summary>
    /// Filter on one field. GetSearchValue turns the caller's parameters into one IConvertible
    /// search value, described by ExpressionParameters.
    /// </summary>
    public interface IDataLoaderFilter : IBusinessObjectBase
    {
        /// <summary>
        /// Gets the name of the field.
        /// </summary>
        string FieldName { get; }

        /// <summary>
        /// Gets the expression parameters, which describe the type of value required during the search.
        /// </summary>
        ReadOnlyDictionary<string, string> ExpressionParameters { get; }


        /// <summary>
        /// Converts the specified parameters.
        /// </summary>
        /// <param name="parameters">The parameters.</param>
        IConvertible GetSearchValue(Dictionary<string, object> parameters);
    }
}
