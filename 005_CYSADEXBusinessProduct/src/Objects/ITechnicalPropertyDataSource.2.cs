using CYSADEX.Business.Product.Calculation;
using CYSADEX.Business.Product.Exceptions;
using CYSADEX.Common.Enums;
using System.Collections.Generic;

namespace CYSADEX.Business.Product.Objects
{
    /// <summary>
    /// A interface for the data source of <see cref="TechnicalProperty"/>.
    /// </summary>
    internal interface ITechnicalPropertyDataSource
    {
        /// <summary>
        /// Internal, so only this assembly supplies values to TechnicalProperty. The flags report
        /// order code dependence, NaN parameters and solver use.
        /// </summary>
        string Name { get; }

        /// <summary>
        /// Gets the dependencies to calculated properties.
        /// </summary>
        IEnumerable<CalculatorItemKey> GetCalculatorDependencies();

        bool DependsOnOrdercode { get; }

        bool HasNaNParameter { get; }

        bool IsSolver { get; }

        /// <summary>
        /// Writes into the given TechnicalProperty at the given TechnicalPropertyTarget.
        /// </summary>
        void SetValue(TechnicalProperty target, TechnicalPropertyTarget targetProperty);

        /// <summary>
        /// Gets a description of this instance
        /// </summary>
        string GetDebugInfos();
    }
}
