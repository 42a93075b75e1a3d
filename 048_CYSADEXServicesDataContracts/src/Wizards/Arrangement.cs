/*
 * Describes an arrangement by an integer orientation, an integer slot type, and automatic and
 * symmetric flags. It holds one ArrangementData for the width direction and one for the length
 * direction; each gives a count, a spacing, two distances and a front length as data members.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.Wizards
{
    [Serializable]
    [DataContract]
    public class Arrangement
    {
        [DataMember]
        public int Orientation {  get; set; }
        [DataMember]
        public int SlotType { get; set; }   
        [DataMember]
        public Boolean Automatic { get; set; }
        [DataMember]
        public Boolean Symmetric { get; set; }
        [DataMember]
        public ArrangementData ArrangementInWidth { get; set; }
        [DataMember]
        public ArrangementData ArrangementInLength { get; set; }
    }

    [Serializable]
    [DataContract]
    public class ArrangementData
    {
        [DataMember]
        public int Count { get; set; }
        [DataMember]
        public double Spacing { get; set; }
        [DataMember]
        public double Distance1 { get; set; }
        [DataMember]
        public double Distance2 { get; set; }
        [DataMember]
        public double FrontLength { get; set; }
    }
}
