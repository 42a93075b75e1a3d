using System.Collections.Generic;

namespace CYSADEX.Services.FeatureList
{
    /// <summary>
    /// Holds the common data given to each feature parser to determine if a feature should be included in final article list
    /// </summary>
    public interface IParserInput
    {
        /// <summary>
        /// Name of the CYSADEX e.g. "FSL-2014"
        /// </summary>
        string Serie { get; }

        /// <summary>
        /// Orderingcode generated from data in productVariances.
        /// </summary>
        string Ordercode { get; set; }

        /// <summary>
        /// Holds partnumbers in context of current serie
        /// </summary>
        Dictionary<string, string> Parts { get; }

        /// <summary>
        /// Determines if the CYSADEX is a generic-CYSADEX
        /// </summary>
        bool IsGeneric { get; }

        /// <summary>
        /// Determines the product-type of a CYSADEX
        /// </summary>
        string ProductType { get; }

        /// <summary>
        /// Determines if the current combination of serie and productVariance have a double-attachment selected
        /// </summary>
        bool HasDoubleAttachment { get; }

        /// <summary>
        /// Determines the Serie for the parent cabinet (null if it does not exixt)
        /// </summary>
        string ParentSeries { get; }

        /// <summary>
        /// Determines the ordercode for the parent cabinet (null if it does not exixt)
        /// </summary>
        string ParentOrdercode { get; }

        /// <summary>
        /// If current build is from 2.3.13 or not
        /// </summary>
        bool? IsBuildDateGreaterThan2_3_13 { get; }

        /// <summary>
        /// If current build is greater than 2.7.1.2 or not
        /// </summary>
        bool? IsBuildDateGreaterThan2_7_1_2 { get; }

        /// <summary>
        /// Determines the markets area
        /// </summary>
        string MarketArea { get; set; }
    }
}
