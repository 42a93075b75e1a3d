using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    /// <summary>
    /// Selection of one option, addressed by part, option and signature keys.
    /// </summary>
    [Serializable]
    [DataContract]
    public class OrdercodeOptionState
    {
		[DataMember]
		public string PartKey { get; set; }

		[DataMember]
		public string OptionKey { get; set; }

        [DataMember]
        public string SignatureKey { get; set; }

		[DataMember]
		public OrderCodeParentRef ParentRef { get; set; }

		/// <summary>
		/// Gets or sets a value indicating whether the option belongs to the size shortcut part.
		/// </summary>
		[DataMember]
		public bool IsSizePart { get; set; }

		/// <summary>
		/// Gets or sets the value of the selected option (for signature-type attributes only, uses SignatureKey otherwise).
		/// </summary>
		[DataMember]
		public string SignatureValue { get; set; }

		/// <summary>
		/// Gets or sets the state of the currently selected signature.
		/// </summary>
		[DataMember]
		public AccessStateSignature? SignatureState { get; set; }

		[DataMember]
		public string Separator { get; set; }

        #region Resharper Code
        /// <summary>
        /// Compares only the keys, ParentRef and IsSizePart; SignatureValue, SignatureState and
        /// Separator do not take part, so states differing only in those are equal.
        /// </summary>
        protected bool Equals(OrdercodeOptionState other)
        {
            return string.Equals(PartKey, other.PartKey) && string.Equals(OptionKey, other.OptionKey) && string.Equals(SignatureKey, other.SignatureKey) && Equals(ParentRef, other.ParentRef) && IsSizePart == other.IsSizePart;
        }

        public override bool Equals(object obj)
        {
            if (obj == null) return false;
            if (ReferenceEquals(this, obj)) return true;
            // Exact type match keeps a subclass from equaling its base.
            if (obj.GetType() != this.GetType()) return false;
            return Equals((OrdercodeOptionState) obj);
        }

        /// <summary>
        /// Hashes the same fields Equals compares, which keeps equal states in the same hash
        /// bucket.
        /// </summary>
        public override int GetHashCode()
        {
            // Multiplying by 397 may overflow; unchecked lets it wrap around.
            unchecked
            {
                var hashCode = (PartKey != null ? PartKey.GetHashCode() : 0);
                hashCode = (hashCode * 397) ^ (OptionKey != null ? OptionKey.GetHashCode() : 0);
                hashCode = (hashCode * 397) ^ (SignatureKey != null ? SignatureKey.GetHashCode() : 0);
                hashCode = (hashCode * 397) ^ (ParentRef != null ? ParentRef.GetHashCode() : 0);
                hashCode = (hashCode * 397) ^ IsSizePart.GetHashCode();
                return hashCode;
            }
        }
        #endregion
    }
}
