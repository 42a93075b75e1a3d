/*
 * Passes VFC_Silencers rows through BaseRepository as VFC_SilencersLegacy. It offers only the
 * forwarding GetAll and IWhereCondition-based Where, with no keyed lookup of its own.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class VFC_SilencersRepository : BaseRepository<VFC_Silencers>, IVFC_SilencersRepository
    {
        public VFC_SilencersRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Hides the base GetAll so that the returned sequence is typed as VFC_SilencersLegacy.
        /// </summary>
        public new IEnumerable<VFC_SilencersLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<VFC_SilencersLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
