using System;
using System.Runtime.Serialization;

namespace CYSADEX.Common.Enums
{
    /// <summary>
    /// Target of Technical Property Entry
    /// </summary>
    [Serializable]
    [DataContract]
    public enum TechnicalPropertyTarget
    {
        /// <summary>
        /// The numbers stay fixed even where a member is obsolete. Number 5 stays reserved, so do
        /// not reuse it for a new target.
        /// </summary>
        Value = 0,
        ValueMin = 1,
        ValueMax = 2,
        ValueMinWarn = 3,
        ValueMaxWarn = 4,
        /// <summary>
        /// Deprecated. Use <see cref="ExternalValidation"/> now.
        /// </summary>
        [System.Obsolete("Deprecated. Use _ExternalValidation now.")]
        ExtValMessage = 5,
        /// <summary>
        /// Precision and Values sit among the range targets but are not min or max bounds.
        /// </summary>
        Precision = 6,
        Values = 7,
        ExternalValidation = 8,
        ValueThresholdLower = 9,
        ValueThresholdUpper = 10,
        ValueDefault = 11
    }
}
