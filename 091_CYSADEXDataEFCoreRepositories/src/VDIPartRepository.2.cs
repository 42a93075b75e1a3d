/*
 * Exposes VDIPart rows as VDIPartLegacy through BaseRepository. GetAll and Where are Legacy-typed
 * and forward to the base, and a lookup finds a row by its integer Id.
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
    public class VDIPartRepository : BaseRepository<VDIPart>, IVDIPartRepository
    {
        public VDIPartRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public virtual VDIPartLegacy GetByKey(int id)
        {
            // Uses Single, so the Id is expected to match exactly one row; because the method is
            // virtual, subclasses can override the lookup.
            return Single(m => m.Id == id);
        }
        public new IEnumerable<VDIPartLegacy> GetAll()
        {
            return base.GetAll();
        }
        public new IEnumerable<VDIPartLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
