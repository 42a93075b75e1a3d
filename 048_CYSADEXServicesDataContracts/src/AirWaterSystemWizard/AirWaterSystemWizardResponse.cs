/*
 * Response contract for the air-water system wizard: a ResultContainer whose Result list holds one
 * entry per candidate. Each entry has an order code, device counts, Count and Slots, air values,
 * separate Cool and Heat values, distances, orientation and the X1 to Y2 values. Unlike the
 * diffuser wizard response, it has no FormatInfo.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using CYSADEX.Services.DataContracts.OrdercodeService;

namespace CYSADEX.Services.DataContracts.AirWaterSystemWizard
{
    [Serializable]
    [DataContract]
    public class AirWaterSystemWizardResponse : ResultContainer
    {
        [DataMember]
        public List<AirWaterSystemWizardResult> Result { get; set; }
    }

    [Serializable]
    [DataContract]
    public class AirWaterSystemWizardResult
    {
        [DataMember]
        public string Ordercode { get; set; }
        [DataMember]
        public int NumberInWidth { get; set; }
        [DataMember]
        public int NumberInLength { get; set; }
        [DataMember]
        public int Count { get; set; }
        [DataMember]
        public int Slots { get; set; }
        /// <summary>
        /// This member is spelled VelocityL here but VelocitL in AirDiffuserWizardResult. Property
        /// names are the wire names, so a client reading both responses must use each spelling as
        /// it stands.
        /// </summary>
        [DataMember]
        public double VelocityL { get; set; }
        [DataMember]
        public double DeltaTempH1 { get; set; }
        [DataMember]
        public double VolumeFlow { get; set; }
        [DataMember]
        public double DeltaTempL { get; set; }
        [DataMember]
        public double DeltaPT { get; set; }
        [DataMember]
        public double LwA { get; set; }
        /// <summary>
        /// The Cool and Heat members pair up by suffix (Qsec, Qges, Vw, DpW, Twr), giving one value
        /// of each kind for each of the two cases.
        /// </summary>
        [DataMember]
        public double CoolQsec { get; set; }
        [DataMember]
        public double CoolQges { get; set; }
        [DataMember]
        public double HeatQges { get; set; }
        [DataMember]
        public double CoolVw { get; set; }
        [DataMember]
        public double HeatQsec { get; set; }
        [DataMember]
        public double HeatDpW { get; set; }
        [DataMember]
        public double CoolDpW { get; set; }
        [DataMember]
        public double HeatTwr { get; set; }
        [DataMember]
        public double HeatVw { get; set; }
        [DataMember]
        public double CoolTwr { get; set; }
        [DataMember]
        public double DistanceA { get; set; }
        [DataMember]
        public double DistanceB { get; set; }
        [DataMember]
        public double VelocityH1 { get; set; }
        /// <summary>
        /// This is a plain int, as in AirWaterSystemArrangementResult.Orientation; no enum limits
        /// its values.
        /// </summary>
        [DataMember]
        public int Orientation { get; set; }
        [DataMember]
        public double X1 { get; set; }
        [DataMember]
        public double X2 { get; set; }
        [DataMember]
        public double Y1 { get; set; }
        [DataMember]
        public double Y2 { get; set; }
    }


}
