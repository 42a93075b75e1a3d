using System;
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
    /// This implementation handles all data manipulation for the VDIPart table using Sql.
    /// </summary>
    public class VDIPartRepository : Repository<VDIPartLegacy>, IVDIPartRepository
    {

        #region Repository Methods

        /// <summary>
        /// Gets all items in the data source.
        /// </summary>
        /// <returns>All items in the data source.</returns>
        public override IEnumerable<VDIPartLegacy> GetAll()
        {        
            return VDIPartLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets a number of items from the data source based on a where condition.
        /// </summary>
        /// <param name="whereCondition">Condition that should be matched.</param>
        /// <returns>An enumeration containing all items that meet the given condition.</returns>
        public override IEnumerable<VDIPartLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            return VDIPartLegacy.GetList(whereCondition, conn);
        }
        #endregion Repository Methods

        #region IVDIPartRepository    
        /// <summary>
        /// The integer id goes straight to the data layer, with a new connection for each call.
        /// </summary>
        public virtual VDIPartLegacy GetByKey(int id)
        {
            var conn = CreateConnection();
            return VDIPartLegacy.GetByKey(id, conn);
        }

        #region SqlRepositoryMethods
        /// <summary>
        /// Maps a field name to an equality condition on VDIPartLegacy.Column. Only names in that
        /// enum can become conditions.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            VDIPartLegacy.Column column;
            // Matching is case-sensitive. An unknown, empty or null name throws an
            // ArgumentException with no message rather than returning null.
            if (!System.Enum.TryParse(fieldName, out column))
                throw new ArgumentException();
            // Only equality is supported. Other comparisons have to be built as conditions by the
            // caller and passed to Where.
            return new EqualCondition(column, value);
        }
        #endregion SqlRepositoryMethods
        #endregion IVDIPartRepository
    }
}
