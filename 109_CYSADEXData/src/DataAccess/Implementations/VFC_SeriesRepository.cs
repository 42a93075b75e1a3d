using System.Collections.Generic;
using System.Linq;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataAccess;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// This implementation handles all data manipulation for the VFC_Series table using Sql.
    /// </summary>
    public class VFC_SeriesRepository : Repository<VFC_SeriesLegacy>, IVFC_SeriesRepository
    {

        #region Repository Methods

        /// <summary>
        /// Gets all items in the data source.
        /// </summary>
        /// <returns>All items in the data source.</returns>
        public override IEnumerable<VFC_SeriesLegacy> GetAll()
        {        
            return VFC_SeriesLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets a number of items from the data source based on a where condition.
        /// </summary>
        /// <param name="whereCondition">Condition that should be matched.</param>
        /// <returns>An enumeration containing all items that meet the given condition.</returns>
        public override IEnumerable<VFC_SeriesLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            return VFC_SeriesLegacy.GetList(whereCondition, conn);
        }
        #endregion Repository Methods

        #region IVFC_SeriesRepository    
        /// <summary>
        /// Both key parts are strings, size included, and they must come in the order series, size.
        /// VFC_Volumeflows_VFL takes its size as an int instead.
        /// </summary>
        public virtual VFC_SeriesLegacy GetByKey(string series, string size)
        {
            var conn = CreateConnection();
            // A new connection is created for this lookup only.
            return VFC_SeriesLegacy.GetByKey(series, size, conn);
        }
        #endregion IVFC_SeriesRepository
    }
}
