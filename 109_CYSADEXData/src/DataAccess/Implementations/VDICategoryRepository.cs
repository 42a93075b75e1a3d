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
    /// This implementation handles all data manipulation for the VDICategory table using Sql.
    /// </summary>
    public class VDICategoryRepository : Repository<VDICategoryLegacy>, IVDICategoryRepository
    {

        #region Repository Methods

        /// <summary>
        /// Gets all items in the data source.
        /// </summary>
        /// <returns>All items in the data source.</returns>
        public override IEnumerable<VDICategoryLegacy> GetAll()
        {        
            return VDICategoryLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets a number of items from the data source based on a where condition.
        /// </summary>
        /// <param name="whereCondition">Condition that should be matched.</param>
        /// <returns>An enumeration containing all items that meet the given condition.</returns>
        public override IEnumerable<VDICategoryLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            return VDICategoryLegacy.GetList(whereCondition, conn);
        }
        #endregion Repository Methods

        #region IVDICategoryRepository    
        /// <summary>
        /// A key lookup against the data source, opening a new connection for this call only.
        /// </summary>
        public virtual VDICategoryLegacy GetByKey(int id)
        {
            var conn = CreateConnection();
            return VDICategoryLegacy.GetByKey(id, conn);
        }

        #region SqlRepositoryMethods
        /// <summary>
        /// Turns a field name into an equality condition on the matching VDICategoryLegacy column.
        /// This keeps callers from using column names that are not in the enum.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            VDICategoryLegacy.Column column;
            // The name must equal a Column member exactly, including case. Anything else, null
            // included, ends in an ArgumentException with no message.
            if (!System.Enum.TryParse(fieldName, out column))
                throw new ArgumentException();
            // The value is kept as an IConvertible and is not checked against the column's type
            // here.
            return new EqualCondition(column, value);
        }
        #endregion SqlRepositoryMethods
        #endregion IVDICategoryRepository
    }
}
