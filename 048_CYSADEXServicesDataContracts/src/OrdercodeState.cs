/*
 * Selection state of an order code: the state of each option, plus one further option state held
 * separately as LastChange.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class OrdercodeState
    {
        [DataMember]
        public List<OrdercodeOptionState> OptionStates { get; set; }

        [DataMember]
        public OrdercodeOptionState LastChange { get; set; }
    }
}
