using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    /// <summary>
    /// The state of a technical property.
    /// </summary>
    [Serializable]
    [DataContract]
    public class BaseTechnicalPropertyState
    {
    }
}
