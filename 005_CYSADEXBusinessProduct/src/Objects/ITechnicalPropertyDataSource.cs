/*
 * Internal source of a technical property value. It reports its calculator dependencies and flags
 * for order code dependence, NaN parameters and solver use, and it writes its value into a
 * concrete TechnicalProperty for a chosen target.
 */
using CYSADEX.Business.Product.Calculation;

namespace CYSADEX.Business.Product.Objects
{
    using System.Collections.Generic;
    using CYSADEX.Common.Enums;

    internal interface ITechnicalPropertyDataSource
    {
        string Name { get; }

        IEnumerable<CalculatorItemKey> GetCalculatorDependencies();

        bool DependsOnOrdercode { get; }

        bool HasNaNParameter { get; }

        bool IsSolver { get; }

        /// <summary>
        /// Takes the concrete TechnicalProperty class rather than ITechnicalProperty.
        /// </summary>
        void SetValue(TechnicalProperty target, TechnicalPropertyTarget targetProperty);

        /// <summary>
        /// Returns a debug text describing the source.
        /// </summary>
        string GetDebugInfos();
    }
}
