/*
 * Pairs a three-string tuple key with a list of signature strings. PartKey and OptionKey read the
 * tuple's first two items, so both throw when Key is null.
 */
using System;
using System.Collections.Generic;

namespace CYSADEX.ProductWizard
{
    public struct SearchOCStructure
    {
        public Tuple<string, string, string> Key
        {
            get;
            set;
        }

        /// <summary>
        /// The order-code part and option of Key.
        /// </summary>
        public string PartKey => Key.Item1;

        public string OptionKey => Key.Item2;

        public List<string> RelevantSignatures
        {
            get;
            set;
        }
    }
}
