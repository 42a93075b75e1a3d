/*
 * Declares the request data read by the accessory mappers: Serie, Ordercode and other read-only
 * values, with Ordercode and MarketArea also settable by callers.
 */
using System.Collections.Generic;

namespace CYSADEX.Services.FeatureList
{
    public interface IParserInput
    {
        string Serie { get; }

        string Ordercode { get; set; }

        Dictionary<string, string> Parts { get; }

        bool IsGeneric { get; }

        string ProductType { get; }

        bool HasDoubleAttachment { get; }

        string ParentSeries { get; }

        string ParentOrdercode { get; }

        /// <summary>
        /// Nullable flags, so each can be true, false or unset.
        /// </summary>
        bool? IsBuildDateGreaterThan2_3_13 { get; }
        bool? IsBuildDateGreaterThan2_7_1_2 { get; }


        string MarketArea { get; set; }

    }
}
