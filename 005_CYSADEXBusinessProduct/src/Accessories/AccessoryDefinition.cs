using System;
using System.Collections.Generic;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.Business.Product.Accessories
{
    /// <summary>
    /// defines an accessory to a parent product
    /// </summary>
    public class AccessoryDefinition
    {
        /// <summary>
        /// Only this assembly can create definitions. Guid.Empty as id throws ArgumentException;
        /// title, series ids and alias are stored as given.
        /// </summary>
        internal AccessoryDefinition(Guid id, string title, int parentSeriesId, int childSeriesId, string childSeriesAlias)
        {
            if (id.Equals(Guid.Empty))
            {
                throw new ArgumentException("Empty GUID is not allowed as Product Id");
            }

            Id = id;
            Title = title;
            ParentSeriesId = parentSeriesId;
            ChildSeriesId = childSeriesId;
            ChildSeriesAlias = childSeriesAlias;
            // The quantity factor defaults to 1 for any parent, so it can be invoked without a
            // null check. The other delegates stay null until assigned.
            GetQuantityFactor = (parentProduct) => { return 1; };
        }

        /// <summary>
        /// the product id as Guid (database)
        /// </summary>
        public Guid Id { get; }

        public string Title { get; }

        public int ParentSeriesId { get; }

        public int ChildSeriesId { get; }

        public string ChildSeriesAlias { get; }

        /// <summary>
        /// defines a condition, when this accessory is to be delivered
        /// </summary>
        public Func<IProduct, bool> Conditon { get; set; }

        /// <summary>
        /// get a list of legal ordercodes based on the parent IOC
        /// </summary>
        public Func<IOrderCode, IOrderCode, IEnumerator<IOrderCode>> GetEnumerator { get; set; }

        public Action<IProduct, IOrderCode> SynchronizeOrdercode { get; set; }

        public Action<IProduct, IProduct> SynchronizeProduct { get; set; }

        public Func<IProduct, int> GetQuantityFactor { get; set; }

        public Action<IOrderCode, IOrderCode> AdaptOrdercode { get; set; }
    }
}
