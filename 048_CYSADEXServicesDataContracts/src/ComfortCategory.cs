using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    /// <summary>
    /// A comfort category offered by the room wizard.
    /// </summary>
    [Serializable]
    [DataContract]
    public class ComfortCategory
    {
    }
}
