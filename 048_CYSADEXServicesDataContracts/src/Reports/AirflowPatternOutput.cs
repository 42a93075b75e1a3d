/*
 * Carries one airflow pattern result as text: maximum velocity, minimum temperature difference and
 * position. Each value is a string data member.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.Reports
{
    [Serializable]
    [DataContract]
    public class AirflowPatternOutput
    {
        [DataMember]
        public string MaxVelocity { set; get; }
                
        [DataMember]
        public string MinDeltaTemperature { set; get; }
            
        [DataMember]
        public string Position { set; get; }
    }
}
