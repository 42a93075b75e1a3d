/*
 * Pairs a three-string Tuple key with a string list; struct copies share that list.
 */
using System;
using System.Collections.Generic;

namespace CYSADEX.ProductWizard
{
    public struct SearchOCStructure
    {
        public Tuple<string, string, string> Key { get; set; }
        public List<string> RelevantSignatures { get; set; }
    }
}
