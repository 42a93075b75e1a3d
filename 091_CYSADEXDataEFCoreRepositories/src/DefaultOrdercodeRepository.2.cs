/*
 * Serves Legacy_DefaultOrdercode rows through BaseRepository, typed as
 * Legacy_DefaultOrdercodeLegacy. It offers a lenient lookup by series and a strict one by series
 * and default order code.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class DefaultOrdercodeRepository : BaseRepository<Legacy_DefaultOrdercode>, IDefaultOrdercodeRepository
    {
        public DefaultOrdercodeRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public new IEnumerable<Legacy_DefaultOrdercodeLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<Legacy_DefaultOrdercodeLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Returns the first row for the series, or null. If a series has several rows, which one
        /// comes first depends on the query's row order.
        /// </summary>
        public Legacy_DefaultOrdercodeLegacy Get(string serie)
        {
            return FirstOrDefault(x => x.Serie == serie);
        }

        /// <summary>
        /// First throws InvalidOperationException when this series and order code pair is absent.
        /// </summary>
        public Legacy_DefaultOrdercodeLegacy GetByKey(string serie, string defaultOrdercode)
        {
            return First(x => x.Serie == serie && x.DefaultOrdercode == defaultOrdercode);
        }
    }
}
