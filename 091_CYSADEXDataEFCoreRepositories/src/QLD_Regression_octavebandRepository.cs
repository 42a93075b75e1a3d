/*
 * Serves QLD_Regression_octaveband rows from CysadexCoreDbContext. GetAll and Where forward to
 * BaseRepository, and GetByKey locates a row by its frequency value instead of an id column.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    using System.Linq;
    using System.Linq.Expressions;
 
    using CYSADEX.Data.DataAccess.Interfaces;
    using CYSADEX.Data.DataConditions.Interfaces;

    public class QLD_Regression_octavebandRepository : BaseRepository<QLD_Regression_octaveband>, IQLD_Regression_octavebandRepository
    {
		
        public QLD_Regression_octavebandRepository(CysadexCoreDbContext dbContext)
			:base(dbContext)
		{
		}

        public IEnumerable<QLD_Regression_octavebandLegacy> GetAll()
        {
            return base.GetAll();
		}

        public IEnumerable<QLD_Regression_octavebandLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public QLD_Regression_octavebandLegacy GetByKey(int frequency)
        {
			// Frequency is the lookup key. When several rows share a frequency, First returns just
			// one of them.
			return this.First(x => x.frequency == frequency);
        }
    }
}
