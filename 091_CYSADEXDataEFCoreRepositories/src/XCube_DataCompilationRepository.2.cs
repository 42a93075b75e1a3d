/*
 * Reads XCube_DataCompilation rows through the base repository and adds no lookup of its own.
 * GetAll and Where hide the base members only to type their results as the Legacy model. Filtering
 * comes entirely from the condition tree passed in.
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
    using XCube_DataCompilationLegacy = Models.XCube_DataCompilationLegacy;

    public class XCube_DataCompilationRepository : BaseRepository<Models.XCube_DataCompilation>, IXCube_DataCompilationRepository
    {
        public XCube_DataCompilationRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<XCube_DataCompilationLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<XCube_DataCompilationLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
