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
    /// This implementation handles all data manipulation for the VFC_Spectral table using Sql.
    /// </summary>
    public class VFC_SpectralRepository : Repository<VFC_SpectralLegacy>, IVFC_SpectralRepository
    {

        #region Repository Methods

        /// <summary>
        /// Gets all items in the data source.
        /// </summary>
        /// <returns>All items in the data source.</returns>
        public override IEnumerable<VFC_SpectralLegacy> GetAll()
        {        
            // Returns every spectral row on a new connection, with no filtering here.
            return VFC_SpectralLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets a number of items from the data source based on a where condition.
        /// </summary>
        /// <param name="conditions">Condition that should be matched.</param>
        /// <returns>An enumeration containing all items that meet the given condition.</returns>
        public override IEnumerable<VFC_SpectralLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            // There is no key lookup for this table. Selection relies on a condition passed here
            // unchanged.
            var conn = CreateConnection();
            return VFC_SpectralLegacy.GetList(conditions, conn);
        }
        #endregion Repository Methods
    }
}
