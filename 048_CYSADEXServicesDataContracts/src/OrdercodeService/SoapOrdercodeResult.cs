/*
 * Adds nothing to OrdercodeResult and only gives the same members another type name.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    [DataContract]
    [Serializable]
    public class SoapOrdercodeResult : OrdercodeResult
    {
    }
}
