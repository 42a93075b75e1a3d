/*
 * Serves RAL rows from CysadexCoreDbContext. GetAll and Where forward to BaseRepository, and
 * GetByKey finds a row by number together with market area.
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

    public class RALRepository : BaseRepository<RAL>, IRALRepository
    {
		
        public RALRepository(CysadexCoreDbContext dbContext)
			:base(dbContext)
		{
		}

        public IEnumerable<RALLegacy> GetAll()
        {
            return base.GetAll();
		}

        public IEnumerable<RALLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public RALLegacy GetByKey(string number, string marketarea)
        {
			// Number alone is not enough. The same number can appear once per Marketarea, so both
			// must match.
			return this.First(x => x.Number == number && x.Marketarea == marketarea);
        }
    }
}
