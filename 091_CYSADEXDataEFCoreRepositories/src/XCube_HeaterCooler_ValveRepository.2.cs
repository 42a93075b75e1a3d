/*
 * Reads XCube_HeaterCooler_Valve rows through the base repository and adds no lookup of its own.
 * GetAll and Where hide the base members only to type their results as the Legacy model. All
 * filtering comes from the condition tree that the caller passes in.
 */
namespace CYSADEX.Data.EFCore.Repositories
{
    using CYSADEX.Data.DataAccess.Interfaces;
    using CYSADEX.Data.DataConditions.Implementations;
    using CYSADEX.Data.DataConditions.Interfaces;
    using global::System;
    using global::System.Collections.Generic;
    using global::System.ComponentModel.DataAnnotations.Schema;
    using global::System.Linq;
    using Models = CYSADEX.Data.Models;
    using XCube_HeaterCooler_ValveLegacy = Models.XCube_HeaterCooler_ValveLegacy;

    public class XCube_HeaterCooler_ValveRepository : BaseRepository<Models.XCube_HeaterCooler_Valve>, IXCube_HeaterCooler_ValveRepository
    {
        public XCube_HeaterCooler_ValveRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<XCube_HeaterCooler_ValveLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<XCube_HeaterCooler_ValveLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
