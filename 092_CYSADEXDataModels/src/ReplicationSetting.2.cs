/*
 * Maps each row of the ReplicationSettings table onto a standalone entity. Unlike the other
 * models, it has no base class and no display labels. It links a series number to a strategy Guid
 * and a target property Guid, under a database-generated Guid key.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

using CYSADEX.Data;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.Models
{
    /// <summary>Represents the table [ReplicationSettings].</summary>
    [Table("ReplicationSettings")]
    public class ReplicationSetting
    {
        /// <summary>
        /// Guid key that the database generates on insert.
        /// </summary>
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        public Guid Id { get; set; }

        [Required]
        public int SeriesId { get; set; }

        [Required]
        public Guid? StrategyId { get; set; }

        [Required]
        public Guid TargetPropertyId { get; set; }

        public ReplicationSetting(int seriesId, Guid? strategyId)
        {
            this.SeriesId = seriesId;
            this.TargetPropertyId = strategyId.Value;
        }

        /// <summary>
        /// Sets all three non-key properties directly from the arguments.
        /// </summary>
        public ReplicationSetting(int seriesId, Guid? strategyId, Guid targetPropertyId)
        {
            this.SeriesId = seriesId;
            this.StrategyId = strategyId;
            this.TargetPropertyId = targetPropertyId;
        }

        /// <summary>
        /// Leaves SeriesId at 0, StrategyId null and both Guids at Guid.Empty.
        /// </summary>
        public ReplicationSetting() { }
    }
}
