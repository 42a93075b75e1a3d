/*
 * Exposes VDICategory rows as VDICategoryLegacy through BaseRepository. GetAll and Where are
 * Legacy-typed and forward to the base, and a lookup finds a row by its integer Id.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System;
using CYSADEX.Data.Models.Exceptions;
using CYSADEX.Data.EFCore;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class VDICategoryRepository : BaseRepository<VDICategory>, IVDICategoryRepository
    {
        public VDICategoryRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public virtual VDICategoryLegacy GetByKey(int id)
        {
            // Uses Single rather than First, so the Id is expected to select exactly one row;
            // because the method is virtual, subclasses can replace the lookup.
            return Single(m => m.Id == id);
        }
        public new IEnumerable<VDICategoryLegacy> GetAll()
        {
            return base.GetAll();
        }
        public new IEnumerable<VDICategoryLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
