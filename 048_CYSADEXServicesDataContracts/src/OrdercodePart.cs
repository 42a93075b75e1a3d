/*
 * Order code part that groups its OrdercodeOption list with an access state and inherits the
 * shared OrdercodeBase members.
 */
using System;
using System.Runtime.Serialization;
using System.Collections.Generic;

namespace CYSADEX.Services.DataContracts
{
	[Serializable]
	[DataContract]
	public class OrdercodePart : OrdercodeBase
	{
		[DataMember]
		public List<OrdercodeOption> Options { get; set; }

		[DataMember]
		public AccessState State { get; set; }
	}
}
