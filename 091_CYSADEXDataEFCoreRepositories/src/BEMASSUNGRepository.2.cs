/*
 * Serves BEMASSUNG rows through BaseRepository, retyping GetAll and Where as the Legacy model. It
 * adds a lenient lookup and a strict lookup by series and market area.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class BEMASSUNGRepository : BaseRepository<BEMASSUNG>, IBEMASSUNGRepository
    {
        public BEMASSUNGRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public new IEnumerable<BEMASSUNGLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<BEMASSUNGLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Gives the first row for this series and market area, or null; rows are not filtered on
        /// Valid here.
        /// </summary>
        public BEMASSUNGLegacy Get(string serie, string marketArea)
        {
            return FirstOrDefault(x => x.Serie == serie && x.MarketArea == marketArea);
        }

        /// <summary>
        /// Also matches Id and Valid. First throws InvalidOperationException on no match.
        /// </summary>
        public BEMASSUNGLegacy GetByKey(int iD, string serie, string marketArea, bool valid)
        {
            return First(x => x.Id == iD && x.Serie == serie && x.MarketArea == marketArea && x.Valid == valid);
        }
    }
}
