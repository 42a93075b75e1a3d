/*
 * Describes one technical value: its symbol, unit, precision and formatted display, plus a numeric
 * value with its previous value and default. It also covers limits with warn thresholds and
 * inclusivity flags, an optional value-to-text map and validation results. GetValue and SetValue
 * address the value through a TechnicalPropertyTarget.
 */
using CYSADEX.Common.Enums;
using CYSADEX.Core.Model;
using System.Collections.Generic;

namespace CYSADEX.Business.Product.Objects
{
    public interface ITechnicalProperty : IBusinessObjectBase
    {
        /// <summary>
        /// Gets the symbol.
        /// </summary>
        string Symbol { get; }

        int Precision { get; }

        TechnicalPropertyMode Mode { get; }

        TechnicalPropertyRelevance Relevance { get; }

        string DisplayUnit { get; }

        string DisplayValue { get; set; }

        string DisplayValueFormat { get; }

        /// <summary>
        /// Gets or sets the value.
        /// </summary>
        /// <value>The value.</value>
        double Value { get; set; }

        double PreviousValue { get; }

        double ValueDefault { get; set; }

        bool ValueZeroAllowed { get; set; }

        /// <summary>
        /// The hard limit, warn threshold and inclusivity flag form a trio, mirrored by the maximum
        /// group below.
        /// </summary>
        double ValueMin { get; set; }
        double ValueMinWarn { get; set; }
        bool ValueMinInclusive { get; set; }

        double ValueMax { get; set; }
        double ValueMaxWarn { get; set; }
        bool ValueMaxInclusive { get; set; }

        /// <summary>
        /// Keys are doubles, so lookups depend on exact equality of the stored numbers.
        /// </summary>
        Dictionary<double, string> Values { get; set; }

        ValidationResult ExternalValidation { get; }

        ValidationResult ValueValidation { get; }

        bool Valid { get; }

        TechnicalPropertyValidity Validity { get; }

        /// <summary>
        /// Is settable, unlike the other validation members, which are read-only.
        /// </summary>
        bool ValidationSupendend { get; set; }

        /// <summary>
        /// Gets the value by <see cref="TechnicalPropertyTarget"/>.
        /// </summary>
        double GetValue(TechnicalPropertyTarget target);

        /// <summary>
        /// Sets the value by <see cref="TechnicalPropertyTarget"/>.
        /// </summary>
        void SetValue(TechnicalPropertyTarget target, double value);
    }
}
