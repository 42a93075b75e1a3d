/*
 * Entity for WebNodeDescriptions rows: a node identified by a Guid, with flags and a sort order.
 * Its child links, parent links and series links load on demand through EF Core's injected
 * ILazyLoader.
 */
using Microsoft.EntityFrameworkCore.Infrastructure;
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("WebNodeDescriptions")]
    public class WebNodeDescription
    {
        /// <summary>
        /// Backing fields for the lazy navigations; the setters write them directly, and the
        /// getters return them after the loader has had a chance to fill them.
        /// </summary>
        private ICollection<WebNodeHierarchy> _children;
        private ICollection<WebNodeHierarchy> _parents;
        private ICollection<WebNodeSeries> _series;

        public WebNodeDescription()
        {
        }

        /// <summary>
        /// EF Core uses this constructor to inject the loader; an instance built with the
        /// parameterless constructor has no loader set.
        /// </summary>
        public WebNodeDescription(ILazyLoader lazyLoader)
        {
            LazyLoader = lazyLoader;
        }

        public Guid Id { get; set; }
        public string Name { get; set; }
        public bool DefaultFolder { get; set; }
        public int SortOrder { get; set; }
        public string ImagePimId { get; set; }
        public bool IsRoot { get; set; }

        /// <summary>
        /// Children and Parents both hold WebNodeHierarchy link rows, so one node can have several
        /// parents as well as several children.
        /// </summary>
        public virtual ICollection<WebNodeHierarchy> Children
        {
            get
            {
                // The Load extension takes the navigation name from the calling member, so this
                // call has to stay inside the property named Children.
                return LazyLoader.Load(this, ref _children);
            }
            set
            {
                _children = value;
            }
        }

        public virtual ICollection<WebNodeHierarchy> Parents
        {
            get
            {
                return LazyLoader.Load(this, ref _parents);
            }
            set
            {
                _parents = value;
            }
        }

        public virtual ICollection<WebNodeSeries> Series
        {
            get
            {
                return LazyLoader.Load(this, ref _series);
            }
            set
            {
                _series = value;
            }
        }

        private ILazyLoader LazyLoader { get; }
    }

}
