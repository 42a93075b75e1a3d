/*
 * Link entity for the WebNodeHierarchy table that joins a parent WebNodeDescription to a child one
 * within a MarketArea through ParentId, ChildId and MarketAreaId. Each navigation is lazy-loaded
 * through an injected ILazyLoader.
 */
using Microsoft.EntityFrameworkCore.Infrastructure;
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("WebNodeHierarchy")]
    public class WebNodeHierarchy
    {
        private WebNodeDescription _child;
        private MarketArea _marketArea;
        private WebNodeDescription _parent;

        public WebNodeHierarchy()
        {
        }

        public WebNodeHierarchy(ILazyLoader lazyLoader)
        {
            LazyLoader = lazyLoader;
        }

        /// <summary>
        /// These id properties can be set without loading any navigation, so a link can be created
        /// from ids alone.
        /// </summary>
        public Guid ParentId { get; set; }
        public Guid ChildId { get; set; }
        public int MarketAreaId { get; set; }

        public virtual WebNodeDescription Parent
        {
            get
            {
                // The field is passed by ref so that its value is read after the load call,
                // returning whatever EF Core stored there during loading.
                return LazyLoader.Load(this, ref _parent);
            }
            set
            {
                _parent = value;
            }
        }

        public virtual WebNodeDescription Child
        {
            get
            {
                return LazyLoader.Load(this, ref _child);
            }
            set
            {
                _child = value;
            }
        }

        public virtual MarketArea MarketArea
        {
            get
            {
                return LazyLoader.Load(this, ref _marketArea);
            }
            set
            {
                _marketArea = value;
            }
        }

        private ILazyLoader LazyLoader { get; }
    }

}
