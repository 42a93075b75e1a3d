/*
 * Reads VFC_Volumeflows_VFLLegacy rows through the model's static queries, each with a connection
 * from the inherited CreateConnection. GetAll and Where return lists of rows.
 */
using System.Collections.Generic;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class VFC_Volumeflows_VFLRepository : Repository<VFC_Volumeflows_VFLLegacy>, IVFC_Volumeflows_VFLRepository
    {
        public override IEnumerable<VFC_Volumeflows_VFLLegacy> GetAll()
        {
            return VFC_Volumeflows_VFLLegacy.GetList(CreateConnection());

        }
        public override IEnumerable<VFC_Volumeflows_VFLLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
            return VFC_Volumeflows_VFLLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// The key is a string unit together with an integer size, passed to the model's key lookup
        /// in that order.
        /// </summary>
        public virtual VFC_Volumeflows_VFLLegacy GetByKey(string unit, int size)
        {
            DbConnection connection = CreateConnection();
            return VFC_Volumeflows_VFLLegacy.GetByKey(unit, size, connection);
        }
    }
}
