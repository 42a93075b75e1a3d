/*
 * Describes one node stored in WebNodeDescriptions. Links to other nodes are held as
 * WebNodeHierarchy rows in Children and Parents, and attached series as WebNodeSeries rows. Since
 * Parents is a collection, one node can sit under several parents.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("WebNodeDescriptions")]
    public class WebNodeDescription
    {
        public Guid Id { get; set; }

        public string Name { get; set; }

        public bool DefaultFolder { get; set; }

        public int SortOrder { get; set; }

        public string ImagePimId { get; set; }

        public bool IsRoot { get; set; }

        public virtual ICollection<WebNodeHierarchy> Children { get; set; }

        public virtual ICollection<WebNodeHierarchy> Parents { get; set; }

        public virtual ICollection<WebNodeSeries> Series { get; set; }
    }
}
