/*
 * Exposes Filter_Filterklasse rows as Legacy models and adds no queries of its own: GetAll and
 * Where pass straight through to BaseRepository.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using Models = CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Filter_FilterklasseRepository : BaseRepository<Models.Filter_Filterklasse>, IFilter_FilterklasseRepository
    {
        public Filter_FilterklasseRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<Models.Filter_FilterklasseLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<Models.Filter_FilterklasseLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            // The base prefix is required, because an unqualified call would resolve back to this
            // method.
            return base.Where(conditions);
        }
    }
}
