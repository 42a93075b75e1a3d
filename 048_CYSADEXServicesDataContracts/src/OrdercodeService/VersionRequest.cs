/*
 * Declares an empty request contract, so instances carry no fields at all.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    [DataContract]
    [Serializable]
    public class VersionRequest
    {
    }
}
