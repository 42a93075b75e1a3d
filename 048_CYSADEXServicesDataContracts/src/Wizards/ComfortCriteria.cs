/*
 * Gathers comfort inputs for a wizard: air volume flow and velocity, room and supply air
 * temperatures, sound pressure level and room absorption. All are doubles that default to 0.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.Wizards
{
    [Serializable]
    [DataContract]
    public class ComfortCriteria
    {
        [DataMember]
        public double AirVolumeFlow {  get; set; }
        [DataMember]
        public double AirVelocity { get; set; }
        [DataMember]
        public double RoomAirTemperature { get; set; }
        [DataMember]
        public double SupplyAirTemperature { get; set; }
        [DataMember]
        public double SoundPressureLevel { get; set; }
        [DataMember]
        public double RoomAbsorption { get; set; }
    }
}
