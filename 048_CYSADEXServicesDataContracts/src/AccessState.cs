/*
 * Serializable data contract enum with five access states numbered 0 to 4. Each is marked
 * EnumMember without a Value, so it is exchanged by its member name.
 */
using System;
using CYSADEX.Services.DataContracts;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{

    [Serializable]
    [DataContract]
    public enum AccessState
    {
        [EnumMember]
        RelevantChangeable = 0,
        [EnumMember]
        RelevantNotChangeable = 1,
        [EnumMember]
        NotRelevant = 2,
        [EnumMember]
        NotRelevantChangeable = 3,
        [EnumMember]
        Hidden = 4
    }
}
