/*
 * Response contract for an arrangement query. It extends ResultContainer with a list of
 * arrangement results and a single order code for the whole response. Each result gives device
 * counts along width and length, the A and B distances, the X1 to Y2 values and the placed
 * devices.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

using CYSADEX.Services.DataContracts.OrdercodeService;

namespace CYSADEX.Services.DataContracts.AirDiffuserWizard
{
    [Serializable]
    [DataContract]
    public class AirDiffuserArrangementResponse : ResultContainer
    {
        [DataMember]
        public List<AirDiffuserArrangementResult> Result { get; set; }
        [DataMember]
        public string Ordercode { get; set; }
    }

    [Serializable]
    [DataContract]
    public class AirDiffuserArrangementResult
    {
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
        /// This holds per-device positions for the arrangement. Nothing in the contract ties the
        /// list length to NumberInWidth times NumberInLength.
        /// </summary>
        [DataMember]
        public List<DevicePosition> Devices { get; set; }
    }
}
