/*
 * Reads VFC_Volumeflows_VFL rows as VFC_Volumeflows_VFLLegacy through BaseRepository. GetAll and
 * Where forward to the base, and one lookup finds a row by unit and size.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class VFC_Volumeflows_VFLRepository : BaseRepository<VFC_Volumeflows_VFL>, IVFC_Volumeflows_VFLRepository
    {
        public VFC_Volumeflows_VFLRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<VFC_Volumeflows_VFLLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<VFC_Volumeflows_VFLLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public VFC_Volumeflows_VFLLegacy GetByKey(string unit, int size)
        {
            // Unit is compared as text and Size as an integer, so both must match exactly; the
            // base First decides what happens when they do not.
            return First(x => x.Unit == unit && x.Size == size);
        }
    }
}
