/*
 * Carries the input for an air-water system arrangement request across data-contract
 * serialization: language, country, room dimensions, grid ceiling, comfort criteria, arrangement,
 * performance and product options such as series and discharge type.
 */
using System;
using System.Runtime.Serialization;
using CYSADEX.Services.DataContracts.Wizards;

namespace CYSADEX.Services.DataContracts.AirWaterSystemWizard
{
	[Serializable]
	[DataContract]
	public class AirWaterSystemArrangementRequest
	{
		[DataMember]
		public string LanguageIso2L { get; set; }

		/// <summary>
		/// IsRequired makes DataContractSerializer reject incoming data that lacks this member, as
		/// it also does for Dimensions, ComfortCriteria and Arrangement.
		/// </summary>
		[DataMember(IsRequired = true)]
		public string CountryIso2L { get; set; }

		[DataMember(IsRequired = true)]
		public RoomDimension Dimensions { get; set; }

		[DataMember]
		public GridCeiling GridCeilingSystem { get; set; }

		[DataMember(IsRequired = true)]
		public ComfortCriteria ComfortCriteria { get; set; }

		[DataMember(IsRequired = true)]
		public Arrangement Arrangement { get; set; }

		[DataMember]
		public Performance Performance { get; set; }

		[DataMember]
		public int AirDischargeType { get; set; }

		[DataMember]
		public bool IsFlushMounted { get; set; }

		[DataMember]
		public int ArrangementsPerVariant { get; set; }

		[DataMember]
		public int SeriesId { get; set; }

		[DataMember]
		public ProductState State { get; set; }
	}

}
