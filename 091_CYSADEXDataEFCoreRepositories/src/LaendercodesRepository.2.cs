/*
 * Repository for country code rows. It passes listing and filtering to BaseRepository and adds a
 * lookup by two-letter ISO 3166 code.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class LaendercodesRepository : BaseRepository<Laendercodes>, ILaendercodesRepository
    {
        public LaendercodesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<LaendercodesLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<LaendercodesLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// The code is matched by a plain equality test in the expression, with no trimming or case
        /// folding done here before the comparison.
        /// </summary>
        public Models.LaendercodesLegacy GetByKey(string iSO_3166_2letter_code)
        {
            return First(x => x.ISO_3166_2letter_code == iSO_3166_2letter_code);
        }
    }
}
