/*
 * Reads VFC_SystemAttenuation rows as VFC_SystemAttenuationLegacy through BaseRepository. GetAll
 * and Where forward to the base, and one lookup finds a row by its integer Id.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class VFC_SystemAttenuationRepository : BaseRepository<VFC_SystemAttenuation>, IVFC_SystemAttenuationRepository
    {
        public VFC_SystemAttenuationRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<VFC_SystemAttenuationLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<VFC_SystemAttenuationLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public VFC_SystemAttenuationLegacy GetByKey(int id)
        {
            // Goes through First rather than Single, so an Id shared by several rows returns one
            // of them instead of being rejected by the lookup.
            return First(x => x.Id == id);
        }
    }
}
