/*
 * Reads DR_JetAnglesLegacy rows: GetAll and Where forward to the model's static GetList, and
 * GetByKey fetches one row, each with a connection from CreateConnection.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class DR_JetAnglesRepository : Repository<DR_JetAnglesLegacy>, IDR_JetAnglesRepository
    {
        public override IEnumerable<DR_JetAnglesLegacy> GetAll()
        {
            return DR_JetAnglesLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<DR_JetAnglesLegacy> Where(IWhereCondition conditions)
        {
            return DR_JetAnglesLegacy.GetList(conditions, CreateConnection());
        }

        /// <summary>
        /// Looks up a single row by the pair diameter and row; the result when no row has that pair
        /// is whatever the model's GetByKey returns.
        /// </summary>
        public virtual DR_JetAnglesLegacy GetByKey(int diameter, int row)
        {
            return DR_JetAnglesLegacy.GetByKey(diameter, row, CreateConnection());
        }
    }
}
