using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// A stored accessory definition. The formula columns hold expressions that the business layer
    /// turns into the definition's delegates.
    /// </summary>
    [Table("AccessoryDefinition")]
    public class AccessoryDefinition
    {
        [Key]
        public Guid Id { get; set; }

        public string Title { get; set; }

        public int ChildSeriesId { get; set; }

        public string ChildSeriesAlias { get; set; }

        public string Condition { get; set; }

        public string GetEnumerator { get; set; }

        public string SynchronizeOrdercode { get; set; }

        public string SynchronizeProduct { get; set; }

        public string GetQuantityFactor { get; set; }

        public string AdaptOrdercode { get; set; }

        public List<AccessoryGroupDefinitionAccessoryDefinition> AccessoryGroupDefinitions { get; set; }
    }

    /// <summary>
    /// A stored accessory group and its accessories.
    /// </summary>
    [Table("AccessoryGroupDefinition")]
    public class AccessoryGroupDefinition
    {
        [Key]
        public Guid Id { get; set; }

        public string Title { get; set; }

        public bool LockWhenSubposition { get; set; }

        public List<AccessoryGroupDefinitionAccessoryDefinition> AccessoryDefinitions { get; set; }
    }

    /// <summary>
    /// Links an accessory definition to a group; Number orders the accessories of a group.
    /// </summary>
    [Table("AccessoryGroupDefinitionAccessoryDefinition")]
    public class AccessoryGroupDefinitionAccessoryDefinition
    {
        public Guid AccessoryGroupDefinitionId { get; set; }

        public Guid AccessoryDefinitionId { get; set; }

        public int? Number { get; set; }

        public AccessoryGroupDefinition AccessoryGroupDefinition { get; set; }

        public AccessoryDefinition AccessoryDefinition { get; set; }
    }

    /// <summary>
    /// Links an accessory group to a series; Number orders the groups of a series.
    /// </summary>
    [Table("AccessoryGroupDefinitionSeries")]
    public class AccessoryGroupDefinitionSerie
    {
        public int SeriesId { get; set; }

        public Guid AccessoryGroupDefinitionId { get; set; }

        public int Number { get; set; }
    }

    /// <summary>
    /// Per series and property, the lower or upper bound (ValueDirection) of a filter value.
    /// </summary>
    [Table("Min_Max_Filter_Values")]
    public class Min_Max_Filter_Values
    {
        public int SerieId { get; set; }

        public int PropertyId { get; set; }

        public int ValueDirection { get; set; }
    }
}
