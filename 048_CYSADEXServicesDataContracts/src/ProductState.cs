/*
 * Product state: the order code state, accessory order codes, property and filter states, and the
 * chosen strategy id and name. AccessoryState extends OrdercodeState, so each accessory carries
 * its own option states together with series data, presentation, a resolved Ordercode and
 * accessory and group ids.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class ProductState
    {
        [DataMember]
        public OrdercodeState Ordercodestate { get; set; }

        [DataMember]
        public List<AccessoryState> AccessoryOrdercodes { get; set; }

        [DataMember]
        public List<TechnicalPropertyState> PropertyStates { get; set; }

        [DataMember]
        public List<TechnicalPropertyState> PropertyFilterStates { get; set; }

        /// <summary>
        /// Marked as not required, so payloads without a strategy still deserialize; the id then
        /// stays Guid.Empty.
        /// </summary>
        [DataMember(IsRequired = false)]
        public Guid CurrentStrategyId { get; set; }

        [DataMember(IsRequired = false)]
        public string CurrentStrategyName { get; set; }
    }

	/// <summary>
	/// Inherits OptionStates and LastChange from OrdercodeState, and these are serialized alongside
	/// the accessory members below.
	/// </summary>
	[Serializable]
	[DataContract]
	public class AccessoryState : OrdercodeState
	{
		[DataMember]
		public int SeriesId { get; set; }

        [DataMember]
        public string SeriesName { get; set; }

		[DataMember]
		public string CurrentPresentation { get; set; }

		[DataMember]
		public Ordercode Ordercode { get; set; }

		[DataMember]
		public Guid AccessoryId { get; set; }

        [DataMember]
        public Guid AccessoryGroupId { get; set; }

	    [DataMember]
        public string InfoText { get; set; }
	}
}
