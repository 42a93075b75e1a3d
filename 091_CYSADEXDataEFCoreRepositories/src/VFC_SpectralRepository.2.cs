/*
 * Passes VFC_Spectral rows through BaseRepository as VFC_SpectralLegacy. It offers only the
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
    public class VFC_SpectralRepository : BaseRepository<VFC_Spectral>, IVFC_SpectralRepository
    {
        public VFC_SpectralRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }
        /// <summary>
        /// Hides the base GetAll so that the returned sequence is typed as VFC_SpectralLegacy.
        /// </summary>
        public new IEnumerable<VFC_SpectralLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<VFC_SpectralLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
