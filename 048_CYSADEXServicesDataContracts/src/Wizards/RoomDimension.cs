/*
 * Gives room height, length and width. All three are required, so a payload missing any of them
 * fails data contract deserialization, while a value of 0 is still accepted.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.Wizards
{
    [Serializable]
    [DataContract]
    public class RoomDimension
    {
        [DataMember(IsRequired = true)]
        public double Height { get; set; }
        [DataMember(IsRequired = true)]
        public double Length { get; set; }
        [DataMember(IsRequired = true)]
        public double Width { get; set; }
    }
}
