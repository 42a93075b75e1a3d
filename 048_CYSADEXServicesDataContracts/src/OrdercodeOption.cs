/*
 * One option of an order code part: the signatures it can take, the one currently chosen, its
 * access state, an optional integer range and type, and a separator string.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
	[Serializable]
	[DataContract]
	public class OrdercodeOption : OrdercodeBase
	{
        [DataMember]
        public List<OrdercodeSignature> Signatures { get; set; }

        [DataMember]
		public OrdercodeSignature CurrentSignature { get; set; }

		[DataMember]
		public AccessState State { get; set; }

		/// <summary>
		/// Marked as not required, so payloads that leave out Range or Type still deserialize.
		/// </summary>
		[DataMember(IsRequired = false)]
		public OrdercodeOptionRange Range { get; set; }

		[DataMember(IsRequired = false)]
		public int Type { get; set; }

		[DataMember]
		public string Separator { get; set; }
	}
}
