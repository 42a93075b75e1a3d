using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    /// <summary>
    /// A series offered by the service.
    /// </summary>
    [Serializable]
    [DataContract]
    public class Series
    {
    }
}
