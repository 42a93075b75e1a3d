/*
 * Reads VFC_Components rows as VFC_ComponentsLegacy through BaseRepository. GetAll and Where
 * forward to the base, and one lookup combines four string columns into a key.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class VFC_ComponentsRepository : BaseRepository<VFC_Components>, IVFC_ComponentsRepository
    {
        public VFC_ComponentsRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<VFC_ComponentsLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<VFC_ComponentsLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public VFC_ComponentsLegacy GetByKey(string controlComponent, string controller, string actuator, string usage)
        {
            // All four values, ControlComponent, Controller, Actuator and Usage, must match for a
            // row to count. Leaving any one of them out of the predicate would widen the match,
            // and First would then pick an arbitrary row.
            return First(x => x.ControlComponent == controlComponent && x.Controller == controller && x.Actuator == actuator && x.Usage == usage);
        }
    }
}
