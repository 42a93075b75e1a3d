/*
 * Gives Legacy-typed GetAll and Where for QL_Nozzles by forwarding to the base repository. Unlike
 * its neighbours, it defines no GetByKey.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    /// <summary>
    /// Repository handling specific queries for the QL_Nozzles entity
    /// </summary>
    public class QL_NozzlesRepository : BaseRepository<QL_Nozzles>, IQL_NozzlesRepository
        {
        public QL_NozzlesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<QL_NozzlesLegacy> GetAll()
        {
            return base.GetAll();
        }

        /// <summary>
        /// The new modifier hides the base Where, and the condition is forwarded untouched.
        /// </summary>
        public new IEnumerable<QL_NozzlesLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
        }
    }
