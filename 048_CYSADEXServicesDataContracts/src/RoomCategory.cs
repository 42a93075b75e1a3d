using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    /// <summary>
    /// A room category offered by the room wizard.
    /// </summary>
    [Serializable]
    [DataContract]
    public class RoomCategory
    {
    }
}
