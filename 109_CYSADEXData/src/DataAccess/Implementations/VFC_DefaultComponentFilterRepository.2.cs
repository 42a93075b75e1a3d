/*
 * Reads VFC_DefaultComponentFilterLegacy rows by passing each query to the model's static methods
 * with a connection from the inherited CreateConnection. GetAll and Where return lists, and
 * GetByKey returns a single row.
 */
using System.Collections.Generic;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class VFC_DefaultComponentFilterRepository : Repository<VFC_DefaultComponentFilterLegacy>, IVFC_DefaultComponentFilterRepository
    {
        public override IEnumerable<VFC_DefaultComponentFilterLegacy> GetAll()
        {
            return VFC_DefaultComponentFilterLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<VFC_DefaultComponentFilterLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
            return VFC_DefaultComponentFilterLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// Looks up the row for one series and control component pair, in that order, through the
        /// model's key query.
        /// </summary>
        public virtual VFC_DefaultComponentFilterLegacy GetByKey(string series, string controlComponent)
        {
            DbConnection connection = CreateConnection();
            return VFC_DefaultComponentFilterLegacy.GetByKey(series, controlComponent, connection);
        }
    }
}
