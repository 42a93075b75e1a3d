using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    /// <summary>
    /// An accessory group of a product.
    /// </summary>
    [Serializable]
    [DataContract]
    public class AccessoryGroup
    {
    }
}
