/*
 * Serves RALName rows from CysadexCoreDbContext. GetAll and Where forward to BaseRepository, and
 * GetByKey finds a row by a language and number pair.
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

    public class RALNameRepository : BaseRepository<RALName>, IRALNameRepository
    {
		
        public RALNameRepository(CysadexCoreDbContext dbContext)
			:base(dbContext)
		{
		}

        public IEnumerable<RALNameLegacy> GetAll()
        {
            return base.GetAll();
		}

        public IEnumerable<RALNameLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public RALNameLegacy GetByKey(string sprache, string number)
        {
			// Both strings must be equal. The same number under another sprache value is a
			// different row.
			return this.First(x => x.Sprache == sprache && x.Number == number);
        }
    }
}
