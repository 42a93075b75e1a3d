/*
 * Integer Min and Max pair that an OrdercodeOption carries as its optional range.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
	[Serializable]
	[DataContract]
	public class OrdercodeOptionRange
	{
		[DataMember]
		public int Min { get; set; }

		[DataMember]
		public int Max { get; set; }
	}
}
