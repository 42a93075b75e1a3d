/*
 * Reads XCube_HeaterCooler_Dimensions rows through the base repository and adds no lookup of its
 * own. GetAll and Where hide the base members to type their results as the Legacy model.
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
    using XCube_HeaterCooler_DimensionsLegacy = Models.XCube_HeaterCooler_DimensionsLegacy;

    public class XCube_HeaterCooler_DimensionsRepository : BaseRepository<Models.XCube_HeaterCooler_Dimensions>, IXCube_HeaterCooler_DimensionsRepository
    {
        public XCube_HeaterCooler_DimensionsRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<XCube_HeaterCooler_DimensionsLegacy> GetAll()
        {
            return base.GetAll();
        }

        /// <summary>
        /// The condition tree is passed through unchanged, so it must use columns the base class
        /// can translate for this table.
        /// </summary>
        public new IEnumerable<XCube_HeaterCooler_DimensionsLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
