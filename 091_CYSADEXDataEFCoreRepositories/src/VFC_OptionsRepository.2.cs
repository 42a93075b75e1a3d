/*
 * Passes VFC_Options rows through BaseRepository as VFC_OptionsLegacy. It offers only the
 * forwarding GetAll and IWhereCondition-based Where, with no keyed lookup.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class VFC_OptionsRepository : BaseRepository<VFC_Options>, IVFC_OptionsRepository
    {
        public VFC_OptionsRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }
        /// <summary>
        /// Hides the base GetAll only to give callers a VFC_OptionsLegacy-typed sequence.
        /// </summary>
        public new IEnumerable<VFC_OptionsLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<VFC_OptionsLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
