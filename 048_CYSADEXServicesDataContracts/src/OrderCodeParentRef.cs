/*
 * Reference to a part and option key pair, compared by value so that OrdercodeOptionState can
 * include it in its own equality and hash code.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class OrderCodeParentRef
    {
        [DataMember]
        public string PartKey { get; set; }

        [DataMember]
        public string OptionKey { get; set; }

        public override bool Equals(object obj)
        {
            var other = obj as OrderCodeParentRef;
            // Equal only for the same runtime type and ordinal-equal PartKey and OptionKey; two
            // null keys count as a match.
            return other != null && other.GetType() == GetType() && string.Equals(PartKey, other.PartKey) && string.Equals(OptionKey, other.OptionKey);
        }

        public override int GetHashCode()
        {
            unchecked
            {
                // Null keys hash as 0, and multiplying by 397 in unchecked arithmetic lets
                // overflow wrap, so swapping the two keys usually changes the hash.
                return ((PartKey != null ? PartKey.GetHashCode() : 0) * 397) ^ (OptionKey != null ? OptionKey.GetHashCode() : 0);
            }
        }
    }
}
