/*
 * Repository and data-loader contract for JZ_SystematikLegacy: one record by integer kriterium and
 * string iD, or all records for a criterion.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IJZ_SystematikRepository : IRepository<JZ_SystematikLegacy>, IDataLoaderRepository
    {
        JZ_SystematikLegacy GetByKey(int kriterium, string iD);

        IEnumerable<JZ_SystematikLegacy> GetAll(int criterion);
    }
}
