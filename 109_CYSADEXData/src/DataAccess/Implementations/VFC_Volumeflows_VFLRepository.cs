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
    /// This implementation handles all data manipulation for the VFC_Volumeflows_VFL table using Sql.
    /// </summary>
    public class VFC_Volumeflows_VFLRepository : Repository<VFC_Volumeflows_VFLLegacy>, IVFC_Volumeflows_VFLRepository
    {

        #region Repository Methods

        /// <summary>
        /// Gets all items in the data source.
        /// </summary>
        /// <returns>All items in the data source.</returns>
        public override IEnumerable<VFC_Volumeflows_VFLLegacy> GetAll()
        {        
            return VFC_Volumeflows_VFLLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets a number of items from the data source based on a where condition.
        /// </summary>
        /// <param name="whereCondition">Condition that should be matched.</param>
        /// <returns>An enumeration containing all items that meet the given condition.</returns>
        public override IEnumerable<VFC_Volumeflows_VFLLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            return VFC_Volumeflows_VFLLegacy.GetList(whereCondition, conn);
        }
        #endregion Repository Methods

        #region IVFC_Volumeflows_VFLRepository    
        /// <summary>
        /// The key is unit as a string plus size as an int, in that order. The unit reaches the
        /// data layer without trimming or case folding.
        /// </summary>
        public virtual VFC_Volumeflows_VFLLegacy GetByKey(string unit, int size)
        {
            var conn = CreateConnection();
            // A new connection is created per lookup.
            return VFC_Volumeflows_VFLLegacy.GetByKey(unit, size, conn);
        }
        #endregion IVFC_Volumeflows_VFLRepository
    }
}
