/*
 * Groups several order code states under one integer series id as that family's variant states.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class ProductFamily
    {
        [DataMember]
        public int SerieId { get; set; }

        [DataMember]
        public List<OrdercodeState> VariantStates { get; set; }
    }
}
