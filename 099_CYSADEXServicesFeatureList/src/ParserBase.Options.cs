using System.Collections.Generic;

namespace CYSADEX.Services.FeatureList
{
    /// <summary>
    /// The forms of GetErpAttributeValue and Map that the parsers call with named options.
    /// </summary>
    public abstract partial class ParserBase
    {
        /// <summary>
        /// throwException or isPartNumberDimenstioned makes the key mandatory: a missing or blank value throws. Otherwise a
        /// missing or blank value gives null, or an empty text with mapValueIfValueIsEmpty.
        /// </summary>
        protected static string GetErpAttributeValue(string cysadexKey, Dictionary<string, string> cysadexData,
            bool throwException = false, bool mapValueIfValueIsEmpty = false, bool attempCasting = false,
            bool isPartNumberDimenstioned = false)
        {
            var erpAttributeValue = GetErpAttributeValue(cysadexKey, cysadexData, throwException || isPartNumberDimenstioned);
            return erpAttributeValue == null && mapValueIfValueIsEmpty ? string.Empty : erpAttributeValue;
        }

        /// <summary>
        /// Maps one option. A text given as DefaultValue or as mapValueIfValueIsEmpty is written when the
        /// value is missing or blank. Otherwise the mapping is mandatory (a missing or blank value
        /// throws) unless ThrowExceptionOnUnsuccessfulMap or mapValueIfValueIsEmpty is false, in which
        /// case a missing or blank value writes nothing.
        /// </summary>
        protected static void Map(string cysadexKey, Dictionary<string, string> cysadexData, string erpAttributeKey,
            ref Dictionary<string, string> erpAttributeData, bool ThrowExceptionOnUnsuccessfulMap = true,
            object mapValueIfValueIsEmpty = null, string DefaultValue = null, bool throwExIfEmpty = false,
            bool isPartNumberDimenstioned = false)
        {
            var defaultValue = DefaultValue ?? mapValueIfValueIsEmpty as string;
            if (defaultValue != null)
            {
                Map(cysadexKey, cysadexData, erpAttributeKey, ref erpAttributeData, defaultValue);
                return;
            }

            var mandatory = mapValueIfValueIsEmpty as bool? ?? ThrowExceptionOnUnsuccessfulMap;
            Map(cysadexKey, cysadexData, erpAttributeKey, ref erpAttributeData,
                mandatory || throwExIfEmpty || isPartNumberDimenstioned);
        }
    }
}
