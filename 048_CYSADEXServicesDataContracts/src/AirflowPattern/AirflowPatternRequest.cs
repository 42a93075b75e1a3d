/*
 * Request contract for an airflow pattern calculation. It carries room length, width and height,
 * the occupied zone height and wall distance, a series id, a product state, a pattern type and the
 * list of device positions. Only CountryIso2L is required, and CrossSectionCount is explicitly
 * optional.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;
using CYSADEX.Services.DataContracts.Enum;
namespace CYSADEX.Services.DataContracts.AirflowPattern
{
    [Serializable]
    [DataContract]
    public class AirflowPatternRequest
    {
        [DataMember]
        public string LanguageIso2L { get; set; }

        [DataMember(IsRequired = true)]
        public string CountryIso2L { get; set; }
        [DataMember]
        public int SeriesId { get; set; }

        [DataMember]
        public double RoomLength { get; set; }

        [DataMember]
        public double RoomWidth { get; set; }

        [DataMember]
        public double RoomHeight { get; set; }

        [DataMember]
        public double OccupiedZoneHeight { get; set; }

        [DataMember]
        public double OccupiedZoneDistanceFromWall { get; set; }

        /// <summary>
        /// This is 1 when the object is built with new. Because IsRequired is false, a message may
        /// omit it.
        /// </summary>
        [DataMember(IsRequired = false)]
        public int CrossSectionCount { get; set; } = 1;

        [DataMember]
        public ProductState State { get; set; }

        /// <summary>
        /// An omitted value reads as 0, which is FlowPatternType.None.
        /// </summary>
        [DataMember]
        public FlowPatternType PatternType { get; set; }

        [DataMember]
        public List<DevicePosition> Devices { get; set; }

    }
}
