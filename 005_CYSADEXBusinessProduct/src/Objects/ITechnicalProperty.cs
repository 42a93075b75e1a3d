/*
 * Contract of a single technical property: a numeric value with a symbol, a precision, a unit and
 * a display form, limits for minimum and maximum with warning levels and inclusive flags, optional
 * named values, and separate value and external validation results. GetValue and SetValue read and
 * write the value for a chosen TechnicalPropertyTarget.
 */
namespace CYSADEX.Business.Product.Objects
{
    using System.Collections.Generic;
    using CYSADEX.Common.Enums;
    using CYSADEX.Core.Model.OC;

    public interface ITechnicalProperty : IBusinessObjectBase
    {
        string Symbol { get; }

        int Precision { get; }

        TechnicalPropertyMode Mode { get; }

        TechnicalPropertyRelevance Relevance { get; }

        string DisplayUnit { get; }

        string DisplayValue { get; set; }

        string DisplayValueFormat { get; }

        double Value { get; set; }

        double PreviousValue { get; }

        double ValueDefault { get; set; }

        /// <summary>
        /// Settable flag that states whether zero counts as an allowed value.
        /// </summary>
        bool ValueZeroAllowed { get; set; }

        double ValueMin { get; set; }

        double ValueMinWarn { get; set; }

        /// <summary>
        /// The inclusive flags decide whether ValueMin and ValueMax themselves are allowed.
        /// </summary>
        bool ValueMinInclusive { get; set; }

        double ValueMax { get; set; }

        double ValueMaxWarn { get; set; }

        bool ValueMaxInclusive { get; set; }

        /// <summary>
        /// Maps numeric values to strings.
        /// </summary>
        Dictionary<double, string> Values { get; set; }

        ValidationResult ExternalValidation { get; }

        ValidationResult ValueValidation { get; }

        /// <summary>
        /// Valid is a bool, while Validity gives a TechnicalPropertyValidity value.
        /// </summary>
        bool Valid { get; }
        
        TechnicalPropertyValidity Validity { get; }

        /// <summary>
        /// Settable flag that suspends validation.
        /// </summary>
        bool ValidationSupendend { get; set; }

        double GetValue(TechnicalPropertyTarget target);

        void SetValue(TechnicalPropertyTarget target, double value);
    }
}
