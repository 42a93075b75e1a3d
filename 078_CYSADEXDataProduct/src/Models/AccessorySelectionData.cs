/*
 * Holds one accessory choice as a plain record, which ProductData stores by Guid in its
 * AccessorySelection dictionary; it has DataContract markings but no MessagePack keys, so only
 * DataContract, XmlSerializer or [Serializable] serialization apply.
 */
#region

using System;
using System.Runtime.Serialization;

#endregion

namespace CYSADEX.Data.Product.Models
{
    /// <summary>
    /// Serializable data class
    /// </summary>
    [Serializable]
    [DataContract]
    public class AccessorySelectionData
    {
        [DataMember(IsRequired = false)]
        public Guid AccessoryGroupId { get; set; }

        [DataMember(IsRequired = false)]
        public Guid AccessoryId { get; set; }

        [DataMember(IsRequired = false)]
        public Guid Id { get; set; }
        
        [DataMember]
        public int SerieId { get; set; }

        [DataMember]
        public string Ordercode { get; set; }

        [DataMember]
        public CYSADEX.Core.Model.IState.IOrdercodeState OrdercodeState { get; set; }

        [DataMember]
        public int QuantityFactor { get; set; }
    }
}
