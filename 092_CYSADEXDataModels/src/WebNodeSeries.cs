/*
 * Link row that attaches a Serie, by int SeriesId, to a WebNodeDescription, by Guid ParentId. It
 * also carries an optional SortOrder and a CountryOfOrigin string.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("WebNodeSeries")]
    public class WebNodeSeries
    {
        public Guid ParentId { get; set; }

        public int SeriesId { get; set; }

        public int? SortOrder { get; set; }

        public string CountryOfOrigin { get; set; }

        public virtual WebNodeDescription Parent { get; set; }

        public virtual Serie Series { get; set; }
    }
}
