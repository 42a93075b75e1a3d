/*
 * Link entity for the WebNodeSeries table. It ties a WebNodeDescription, by Guid ParentId, to a
 * Serie, by int SeriesId, within a MarketArea, and each navigation is lazy-loaded through an
 * injected ILazyLoader.
 */
using Microsoft.EntityFrameworkCore.Infrastructure;
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("WebNodeSeries")]
    public class WebNodeSeries
    {
        private WebNodeDescription _parent;
        private Serie _series;
        private MarketArea _marketArea;

        public WebNodeSeries()
        {
        }

        public WebNodeSeries(ILazyLoader lazyLoader)
        {
            LazyLoader = lazyLoader;
        }

        public Guid ParentId { get; set; }
        /// <summary>
        /// SeriesId refers to a Serie, while ParentId refers to a WebNodeDescription, whose Id is a
        /// Guid.
        /// </summary>
        public int SeriesId { get; set; }
        public int MarketAreaId { get; set; }

        public virtual WebNodeDescription Parent
        {
            get
            {
                return LazyLoader.Load(this, ref _parent);
            }
            set
            {
                _parent = value;
            }
        }

        public virtual Serie Series
        {
            get
            {
                // The navigation name handed to the loader comes from this property's name,
                // Series, not from the Serie type name.
                return LazyLoader.Load(this, ref _series);
            }
            set
            {
                _series = value;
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
