/*
 * Serializable data contract enum with five signature access states numbered 0 to 4. Each is
 * exchanged by its member name.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public enum AccessStateSignature
    {
        [EnumMember]
        Selectable = 0,

        [EnumMember]
        UnSelectable = 1,

        [EnumMember]
        Hidden = 2,

        [EnumMember]
        OutOfRange = 3,

        [EnumMember]
        Inactive = 4
    }
}
