/*
 * Serializable data contract enum of validation severity, from None at 0 to Critical at 3. Each
 * member is sent by its name.
 */
using System;
using CYSADEX.Services.DataContracts;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{

    [Serializable]
    [DataContract]
    public enum ValidationResultType
    {
        [EnumMember]
        None = 0,
        [EnumMember]
        Information = 1,
        [EnumMember]
        Warning = 2,
        [EnumMember]
        Critical = 3
    }
}
