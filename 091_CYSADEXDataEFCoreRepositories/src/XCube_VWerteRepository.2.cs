/*
 * Reads XCube_VWerte rows as the Legacy model through the base repository and fetches one row by
 * its Typ string.
 */
namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Implementations;
    using DataConditions.Interfaces;
    using CYSADEX.Data.Models;
    using System.Collections.Generic;
    using System.Linq;
    using System.Linq.Expressions;
    using XCube_VWerteLegacy = Models.XCube_VWerteLegacy;

    public class XCube_VWerteRepository : BaseRepository<XCube_VWerte>, IXCube_VWerteRepository
    {
        public XCube_VWerteRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<XCube_VWerteLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<XCube_VWerteLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// First throws InvalidOperationException when no row has this Typ. When several rows share
        /// it, nothing here orders them to decide which one returns.
        /// </summary>
        public XCube_VWerteLegacy GetByKey(string typ)
        {
            return base.First(x => x.Typ == typ);
        }
    }
}
