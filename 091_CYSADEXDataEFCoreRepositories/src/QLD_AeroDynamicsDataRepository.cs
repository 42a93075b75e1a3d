/*
 * Serves QLD_AeroDynamicsData rows from CysadexCoreDbContext. GetAll and Where forward to
 * BaseRepository, while GetByKey identifies a row by four fields together rather than by a single
 * id.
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

    public class QLD_AeroDynamicsDataRepository : BaseRepository<QLD_AeroDynamicsData>, IQLD_AeroDynamicsDataRepository
    {
		
        public QLD_AeroDynamicsDataRepository(CysadexCoreDbContext dbContext)
			:base(dbContext)
		{
		}

        public IEnumerable<QLD_AeroDynamicsDataLegacy> GetAll()
        {
            return base.GetAll();
		}

        public IEnumerable<QLD_AeroDynamicsDataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public QLD_AeroDynamicsDataLegacy GetByKey(int iD, bool valid, string serie, string marketArea)
        {
			// All four values must match. A row with the right Id but a different Valid flag,
			// Serie or MarketArea is not returned. The strings are compared with ==, so a null
			// argument matches only a null column.
			return this.First(x => x.Id == iD && x.Valid == valid && x.Serie == serie && x.MarketArea == marketArea);
        }
    }
}
