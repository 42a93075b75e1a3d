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
    /// This implementation handles all data manipulation for the VFC_Acoustic_Coefficients table using Sql.
    /// </summary>
    public class VFC_Acoustic_CoefficientsRepository : Repository<VFC_Acoustic_CoefficientsLegacy>, IVFC_Acoustic_CoefficientsRepository
    {

        #region Repository Methods

        /// <summary>
        /// Gets all items in the data source.
        /// </summary>
        /// <returns>All items in the data source.</returns>
        public override IEnumerable<VFC_Acoustic_CoefficientsLegacy> GetAll()
        {        
            // Returns the full table on a new connection, with no filtering in this class.
            return VFC_Acoustic_CoefficientsLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets a number of items from the data source based on a where condition.
        /// </summary>
        /// <param name="whereCondition">Condition that should be matched.</param>
        /// <returns>An enumeration containing all items that meet the given condition.</returns>
        public override IEnumerable<VFC_Acoustic_CoefficientsLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            // The condition reaches GetList unchanged. Its columns must belong to
            // VFC_Acoustic_CoefficientsLegacy.
            var conn = CreateConnection();
            return VFC_Acoustic_CoefficientsLegacy.GetList(whereCondition, conn);
        }
        #endregion Repository Methods

        #region IVFC_Acoustic_CoefficientsRepository    
        /// <summary>
        /// acoustic_Key is this table's single string key. It is passed on without trimming or case
        /// folding, so it must be spelled as stored.
        /// </summary>
        public virtual VFC_Acoustic_CoefficientsLegacy GetByKey(string acoustic_Key)
        {
            var conn = CreateConnection();
            return VFC_Acoustic_CoefficientsLegacy.GetByKey(acoustic_Key, conn);
        }
        #endregion IVFC_Acoustic_CoefficientsRepository
    }
}
