/*
 * Response contract for an air-water system arrangement query: a ResultContainer with a list of
 * arrangement results and one order code. Compared with the diffuser arrangement result, each
 * entry adds an int Orientation and a Slots count. It carries no device list.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using CYSADEX.Services.DataContracts.OrdercodeService;

namespace CYSADEX.Services.DataContracts.AirWaterSystemWizard
{
    [Serializable]
    [DataContract]
    public class AirWaterSystemArrangementResponse:ResultContainer
    {
        [DataMember]
        public List<AirWaterSystemArrangementResult> Result { get; set; }
        [DataMember]
        public string Ordercode { get; set; }
    }
    [Serializable]
    [DataContract]
    public class AirWaterSystemArrangementResult
    {
        [DataMember]
        public int Orientation { get; set; }
        [DataMember]
        public int NumberInWidth { get; set; }
        [DataMember]
        public int NumberInLength { get; set; }
        [DataMember]
        public double DistanceA { get; set; }
        [DataMember]
        public double DistanceB { get; set; }
        [DataMember]
        public double X1 { get; set; }
        [DataMember]
        public double X2 { get; set; }
        [DataMember]
        public double Y1 { get; set; }
        [DataMember]
        public double Y2 { get; set; }

        /// <summary>
        /// This is an int count per arrangement; AirWaterSystemWizardResult carries a Slots member
        /// with the same name.
        /// </summary>
        [DataMember]
        public int Slots { get; set; }
    }
}
