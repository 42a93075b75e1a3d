/*
 * Maps the DID table onto an entity. Each property overrides a member of DIDLegacy with a plain
 * auto-property and a DisplayName equal to its name, and adds no logic. Besides a few key and text
 * columns, the values come in families that share a stem, such as VWaterC2 with VWaterC2Min,
 * VWaterC2Max and VWaterRecommendC2, split by C and H suffixes and, for water and primary air, by
 * 2 and 4. The class does not relate these members to one another, so no ordering such as Min not
 * exceeding Max is kept here, and each is an independent column value.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// TableAttribute binds the class to the DID table whatever the class is named. Every numeric
    /// column is a non-nullable double, so one cannot hold a database NULL, and a new instance
    /// starts at 0 in each. Text columns such as HXTypes, NozzleTypeCount, Nozzles, Width and
    /// Strategy are plain strings that may be null, and nothing here parses them. The families
    /// differ in shape: DistanceZ has only a Min bound, and the Recommend values stand alone
    /// without bounds of their own.
    /// </summary>
    [Table("DID")]
	public class DID : DIDLegacy
    {
        #region C# specific members

        #region Column values

        /// <summary>
        /// ID
        /// </summary>
        [DisplayName("Id")]
        public override int Id { get; set; }

        /// <summary>
        /// Serie
        /// </summary>
        [DisplayName("Serie")]
        public override string Serie { get; set; }

        /// <summary>
        /// Nozzle
        /// </summary>
        [DisplayName("Nozzle")]
        public override string Nozzle { get; set; }

        /// <summary>
        /// MarketArea
        /// </summary>
        [DisplayName("MarketArea")]
        public override string MarketArea { get; set; }

        /// <summary>
        /// Valid
        /// </summary>
        [DisplayName("Valid")]
        public override bool Valid { get; set; }

        /// <summary>
        /// AirDischargeType
        /// </summary>
        [DisplayName("AirDischargeType")]
        public override string AirDischargeType { get; set; }

        /// <summary>
        /// Ordercode_0
        /// </summary>
        [DisplayName("Ordercode_0")]
        public override string Ordercode_0 { get; set; }

        /// <summary>
        /// PDF
        /// </summary>
        [DisplayName("PDF")]
        public override string PDF { get; set; }

        /// <summary>
        /// HXMax
        /// </summary>
        [DisplayName("HXMax")]
        public override double HXMax { get; set; }

        /// <summary>
        /// HXTypes
        /// </summary>
        [DisplayName("HXTypes")]
        public override string HXTypes { get; set; }

        /// <summary>
        /// NozzleTypeCount
        /// </summary>
        [DisplayName("NozzleTypeCount")]
        public override string NozzleTypeCount { get; set; }

        /// <summary>
        /// Nozzles
        /// </summary>
        [DisplayName("Nozzles")]
        public override string Nozzles { get; set; }

        /// <summary>
        /// Width
        /// </summary>
        [DisplayName("Width")]
        public override string Width { get; set; }

        /// <summary>
        /// VWaterC2
        /// </summary>
        [DisplayName("VWaterC2")]
        public override double VWaterC2 { get; set; }

        /// <summary>
        /// VWaterC2Min
        /// </summary>
        [DisplayName("VWaterC2Min")]
        public override double VWaterC2Min { get; set; }

        /// <summary>
        /// VWaterC2Max
        /// </summary>
        [DisplayName("VWaterC2Max")]
        public override double VWaterC2Max { get; set; }

        /// <summary>
        /// VWaterH2
        /// </summary>
        [DisplayName("VWaterH2")]
        public override double VWaterH2 { get; set; }

        /// <summary>
        /// VWaterH2Min
        /// </summary>
        [DisplayName("VWaterH2Min")]
        public override double VWaterH2Min { get; set; }

        /// <summary>
        /// VWaterH2Max
        /// </summary>
        [DisplayName("VWaterH2Max")]
        public override double VWaterH2Max { get; set; }

        /// <summary>
        /// VWaterC4
        /// </summary>
        [DisplayName("VWaterC4")]
        public override double VWaterC4 { get; set; }

        /// <summary>
        /// VWaterC4Min
        /// </summary>
        [DisplayName("VWaterC4Min")]
        public override double VWaterC4Min { get; set; }

        /// <summary>
        /// VWaterC4Max
        /// </summary>
        [DisplayName("VWaterC4Max")]
        public override double VWaterC4Max { get; set; }

        /// <summary>
        /// VWaterH4
        /// </summary>
        [DisplayName("VWaterH4")]
        public override double VWaterH4 { get; set; }

        /// <summary>
        /// VWaterH4Min
        /// </summary>
        [DisplayName("VWaterH4Min")]
        public override double VWaterH4Min { get; set; }

        /// <summary>
        /// VWaterH4Max
        /// </summary>
        [DisplayName("VWaterH4Max")]
        public override double VWaterH4Max { get; set; }

        /// <summary>
        /// VWaterRecommendC2
        /// </summary>
        [DisplayName("VWaterRecommendC2")]
        public override double VWaterRecommendC2 { get; set; }

        /// <summary>
        /// VWaterRecommendH2
        /// </summary>
        [DisplayName("VWaterRecommendH2")]
        public override double VWaterRecommendH2 { get; set; }

        /// <summary>
        /// VWaterRecommendC4
        /// </summary>
        [DisplayName("VWaterRecommendC4")]
        public override double VWaterRecommendC4 { get; set; }

        /// <summary>
        /// VWaterRecommendH4
        /// </summary>
        [DisplayName("VWaterRecommendH4")]
        public override double VWaterRecommendH4 { get; set; }

        /// <summary>
        /// VAirPrimaryC2
        /// </summary>
        [DisplayName("VAirPrimaryC2")]
        public override double VAirPrimaryC2 { get; set; }

        /// <summary>
        /// VAirPrimaryC2Min
        /// </summary>
        [DisplayName("VAirPrimaryC2Min")]
        public override double VAirPrimaryC2Min { get; set; }

        /// <summary>
        /// VAirPrimaryC2Max
        /// </summary>
        [DisplayName("VAirPrimaryC2Max")]
        public override double VAirPrimaryC2Max { get; set; }

        /// <summary>
        /// VAirPrimaryH2
        /// </summary>
        [DisplayName("VAirPrimaryH2")]
        public override double VAirPrimaryH2 { get; set; }

        /// <summary>
        /// VAirPrimaryH2Min
        /// </summary>
        [DisplayName("VAirPrimaryH2Min")]
        public override double VAirPrimaryH2Min { get; set; }

        /// <summary>
        /// VAirPrimaryH2Max
        /// </summary>
        [DisplayName("VAirPrimaryH2Max")]
        public override double VAirPrimaryH2Max { get; set; }

        /// <summary>
        /// VAirPrimaryC4
        /// </summary>
        [DisplayName("VAirPrimaryC4")]
        public override double VAirPrimaryC4 { get; set; }

        /// <summary>
        /// VAirPrimaryC4Min
        /// </summary>
        [DisplayName("VAirPrimaryC4Min")]
        public override double VAirPrimaryC4Min { get; set; }

        /// <summary>
        /// VAirPrimaryC4Max
        /// </summary>
        [DisplayName("VAirPrimaryC4Max")]
        public override double VAirPrimaryC4Max { get; set; }

        /// <summary>
        /// VAirPrimaryH4
        /// </summary>
        [DisplayName("VAirPrimaryH4")]
        public override double VAirPrimaryH4 { get; set; }

        /// <summary>
        /// VAirPrimaryH4Min
        /// </summary>
        [DisplayName("VAirPrimaryH4Min")]
        public override double VAirPrimaryH4Min { get; set; }

        /// <summary>
        /// VAirPrimaryH4Max
        /// </summary>
        [DisplayName("VAirPrimaryH4Max")]
        public override double VAirPrimaryH4Max { get; set; }

        /// <summary>
        /// VAirRecommendC2
        /// </summary>
        [DisplayName("VAirRecommendC2")]
        public override double VAirRecommendC2 { get; set; }

        /// <summary>
        /// VAirRecommendH2
        /// </summary>
        [DisplayName("VAirRecommendH2")]
        public override double VAirRecommendH2 { get; set; }

        /// <summary>
        /// VAirRecommendC4
        /// </summary>
        [DisplayName("VAirRecommendC4")]
        public override double VAirRecommendC4 { get; set; }

        /// <summary>
        /// VAirRecommendH4
        /// </summary>
        [DisplayName("VAirRecommendH4")]
        public override double VAirRecommendH4 { get; set; }

        /// <summary>
        /// TAirPrimaryC
        /// </summary>
        [DisplayName("TAirPrimaryC")]
        public override double TAirPrimaryC { get; set; }

        /// <summary>
        /// TAirPrimaryCMin
        /// </summary>
        [DisplayName("TAirPrimaryCMin")]
        public override double TAirPrimaryCMin { get; set; }

        /// <summary>
        /// TAirPrimaryCMax
        /// </summary>
        [DisplayName("TAirPrimaryCMax")]
        public override double TAirPrimaryCMax { get; set; }

        /// <summary>
        /// TAirPrimaryH
        /// </summary>
        [DisplayName("TAirPrimaryH")]
        public override double TAirPrimaryH { get; set; }

        /// <summary>
        /// TAirPrimaryHMin
        /// </summary>
        [DisplayName("TAirPrimaryHMin")]
        public override double TAirPrimaryHMin { get; set; }

        /// <summary>
        /// TAirPrimaryHMax
        /// </summary>
        [DisplayName("TAirPrimaryHMax")]
        public override double TAirPrimaryHMax { get; set; }

        /// <summary>
        /// TAirRecommendC
        /// </summary>
        [DisplayName("TAirRecommendC")]
        public override double TAirRecommendC { get; set; }

        /// <summary>
        /// TAirRecommendH
        /// </summary>
        [DisplayName("TAirRecommendH")]
        public override double TAirRecommendH { get; set; }

        /// <summary>
        /// TAirRoomC
        /// </summary>
        [DisplayName("TAirRoomC")]
        public override double TAirRoomC { get; set; }

        /// <summary>
        /// TAirRoomCMin
        /// </summary>
        [DisplayName("TAirRoomCMin")]
        public override double TAirRoomCMin { get; set; }

        /// <summary>
        /// TAirRoomCMax
        /// </summary>
        [DisplayName("TAirRoomCMax")]
        public override double TAirRoomCMax { get; set; }

        /// <summary>
        /// TAirRoomH
        /// </summary>
        [DisplayName("TAirRoomH")]
        public override double TAirRoomH { get; set; }

        /// <summary>
        /// TAirRoomHMin
        /// </summary>
        [DisplayName("TAirRoomHMin")]
        public override double TAirRoomHMin { get; set; }

        /// <summary>
        /// TAirRoomHMax
        /// </summary>
        [DisplayName("TAirRoomHMax")]
        public override double TAirRoomHMax { get; set; }

        /// <summary>
        /// TAirRoomRecommendC
        /// </summary>
        [DisplayName("TAirRoomRecommendC")]
        public override double TAirRoomRecommendC { get; set; }

        /// <summary>
        /// TAirRoomRecommendH
        /// </summary>
        [DisplayName("TAirRoomRecommendH")]
        public override double TAirRoomRecommendH { get; set; }

        /// <summary>
        /// HumidityC
        /// </summary>
        [DisplayName("HumidityC")]
        public override double HumidityC { get; set; }

        /// <summary>
        /// HumidityCMin
        /// </summary>
        [DisplayName("HumidityCMin")]
        public override double HumidityCMin { get; set; }

        /// <summary>
        /// HumidityCMax
        /// </summary>
        [DisplayName("HumidityCMax")]
        public override double HumidityCMax { get; set; }

        /// <summary>
        /// HumidityH
        /// </summary>
        [DisplayName("HumidityH")]
        public override double HumidityH { get; set; }

        /// <summary>
        /// HumidityHMin
        /// </summary>
        [DisplayName("HumidityHMin")]
        public override double HumidityHMin { get; set; }

        /// <summary>
        /// HumidityHMax
        /// </summary>
        [DisplayName("HumidityHMax")]
        public override double HumidityHMax { get; set; }

        /// <summary>
        /// HumidityRecommendC
        /// </summary>
        [DisplayName("HumidityRecommendC")]
        public override double HumidityRecommendC { get; set; }

        /// <summary>
        /// HumidityRecommendH
        /// </summary>
        [DisplayName("HumidityRecommendH")]
        public override double HumidityRecommendH { get; set; }

        /// <summary>
        /// TWaterC
        /// </summary>
        [DisplayName("TWaterC")]
        public override double TWaterC { get; set; }

        /// <summary>
        /// TWaterCMin
        /// </summary>
        [DisplayName("TWaterCMin")]
        public override double TWaterCMin { get; set; }

        /// <summary>
        /// TWaterCMax
        /// </summary>
        [DisplayName("TWaterCMax")]
        public override double TWaterCMax { get; set; }

        /// <summary>
        /// TWaterH
        /// </summary>
        [DisplayName("TWaterH")]
        public override double TWaterH { get; set; }

        /// <summary>
        /// TWaterHMin
        /// </summary>
        [DisplayName("TWaterHMin")]
        public override double TWaterHMin { get; set; }

        /// <summary>
        /// TWaterHMax
        /// </summary>
        [DisplayName("TWaterHMax")]
        public override double TWaterHMax { get; set; }

        /// <summary>
        /// TWaterRecommendC
        /// </summary>
        [DisplayName("TWaterRecommendC")]
        public override double TWaterRecommendC { get; set; }

        /// <summary>
        /// TWaterRecommendH
        /// </summary>
        [DisplayName("TWaterRecommendH")]
        public override double TWaterRecommendH { get; set; }

        /// <summary>
        /// TWaterReturnC
        /// </summary>
        [DisplayName("TWaterReturnC")]
        public override double TWaterReturnC { get; set; }

        /// <summary>
        /// TWaterReturnCMin
        /// </summary>
        [DisplayName("TWaterReturnCMin")]
        public override double TWaterReturnCMin { get; set; }

        /// <summary>
        /// TWaterReturnCMax
        /// </summary>
        [DisplayName("TWaterReturnCMax")]
        public override double TWaterReturnCMax { get; set; }

        /// <summary>
        /// TWaterReturnH
        /// </summary>
        [DisplayName("TWaterReturnH")]
        public override double TWaterReturnH { get; set; }

        /// <summary>
        /// TWaterReturnHMin
        /// </summary>
        [DisplayName("TWaterReturnHMin")]
        public override double TWaterReturnHMin { get; set; }

        /// <summary>
        /// TWaterReturnHMax
        /// </summary>
        [DisplayName("TWaterReturnHMax")]
        public override double TWaterReturnHMax { get; set; }

        /// <summary>
        /// TWaterReturnRecommendC
        /// </summary>
        [DisplayName("TWaterReturnRecommendC")]
        public override double TWaterReturnRecommendC { get; set; }

        /// <summary>
        /// TWaterReturnRecommendH
        /// </summary>
        [DisplayName("TWaterReturnRecommendH")]
        public override double TWaterReturnRecommendH { get; set; }

        /// <summary>
        /// DistanceZ
        /// </summary>
        [DisplayName("DistanceZ")]
        public override double DistanceZ { get; set; }

        /// <summary>
        /// DistanceZMin
        /// </summary>
        [DisplayName("DistanceZMin")]
        public override double DistanceZMin { get; set; }

        /// <summary>
        /// Strategy
        /// </summary>
        [DisplayName("Strategy")]
        public override string Strategy { get; set; }

        /// <summary>
        /// AnsaugtempdiffRecommendC
        /// </summary>
        [DisplayName("AnsaugtempdiffRecommendC")]
        public override double AnsaugtempdiffRecommendC { get; set; }

        /// <summary>
        /// AnsaugtempdiffMinC
        /// </summary>
        [DisplayName("AnsaugtempdiffMinC")]
        public override double AnsaugtempdiffMinC { get; set; }

        /// <summary>
        /// AnsaugtempdiffMaxC
        /// </summary>
        [DisplayName("AnsaugtempdiffMaxC")]
        public override double AnsaugtempdiffMaxC { get; set; }

        /// <summary>
        /// AnsaugtempdiffC
        /// </summary>
        [DisplayName("AnsaugtempdiffC")]
        public override double AnsaugtempdiffC { get; set; }

        /// <summary>
        /// AnsaugtempdiffRecommendH
        /// </summary>
        [DisplayName("AnsaugtempdiffRecommendH")]
        public override double AnsaugtempdiffRecommendH { get; set; }

        /// <summary>
        /// AnsaugtempdiffMinH
        /// </summary>
        [DisplayName("AnsaugtempdiffMinH")]
        public override double AnsaugtempdiffMinH { get; set; }

        /// <summary>
        /// AnsaugtempdiffMaxH
        /// </summary>
        [DisplayName("AnsaugtempdiffMaxH")]
        public override double AnsaugtempdiffMaxH { get; set; }

        /// <summary>
        /// AnsaugtempdiffH
        /// </summary>
        [DisplayName("AnsaugtempdiffH")]
        public override double AnsaugtempdiffH { get; set; }

        #endregion

        #region TableLinks

        #endregion

        #endregion
    }
}
