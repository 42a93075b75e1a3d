/*
 * Top-level order code that extends OrdercodeBase with its ordered list of OrdercodePart entries.
 */
using System;
using System.Runtime.Serialization;
using System.Collections.Generic;

namespace CYSADEX.Services.DataContracts
{
	[Serializable]
	[DataContract]
	public class Ordercode : OrdercodeBase
	{
		[DataMember]
		public List<OrdercodePart> Parts { get; set; }
	}
}
