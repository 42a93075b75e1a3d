/*
 * Reads VFC_Acoustic_CoefficientsLegacy rows by delegating to the model's static queries with a
 * connection from the inherited CreateConnection. GetAll returns every row and Where applies a
 * condition object.
 */
using System.Collections.Generic;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class VFC_Acoustic_CoefficientsRepository : Repository<VFC_Acoustic_CoefficientsLegacy>, IVFC_Acoustic_CoefficientsRepository
    {
        public override IEnumerable<VFC_Acoustic_CoefficientsLegacy> GetAll()
        {
            return VFC_Acoustic_CoefficientsLegacy.GetList(CreateConnection());
        }
        public override IEnumerable<VFC_Acoustic_CoefficientsLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
            return VFC_Acoustic_CoefficientsLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// Single-row lookup on the string acoustic key, with the result decided by the model's
        /// GetByKey.
        /// </summary>
        public virtual VFC_Acoustic_CoefficientsLegacy GetByKey(string acoustic_Key)
        {
            DbConnection connection = CreateConnection();
            return VFC_Acoustic_CoefficientsLegacy.GetByKey(acoustic_Key, connection);
        }
    }
}
