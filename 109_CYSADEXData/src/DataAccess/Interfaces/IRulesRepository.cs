/*
 * Gets RulesLegacy rows one at a time by rule ID, or as a sequence for one order code ID.
 */
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IRulesRepository : IRepository<RulesLegacy>, IDataLoaderRepository
    {
        RulesLegacy GetByKey(int ruleID);
        IEnumerable<RulesLegacy> GetByOrderCode(int orderCodeId);
    }
}
