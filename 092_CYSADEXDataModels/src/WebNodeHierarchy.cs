/*
 * Link row between two WebNodeDescription nodes. ParentId and ChildId hold their Guid Ids, and
 * Parent and Child are the matching navigation properties.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("WebNodeHierarchy")]
    public class WebNodeHierarchy
    {
        public Guid ParentId { get; set; }

        public Guid ChildId { get; set; }

        public virtual WebNodeDescription Parent { get; set; }

        public virtual WebNodeDescription Child { get; set; }
    }
}
