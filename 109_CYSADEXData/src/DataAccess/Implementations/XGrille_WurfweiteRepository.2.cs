/*
 * Reads XGrille_Wurfweite rows through a connection from the base repository: all rows, rows
 * matching a condition, or the row for one size.
 */
namespace CYSADEX.Data.DataAccess.Implementations
{
    using System.Collections.Generic;
    using System.Data.Common;
    using System.Linq;
    using DataConditions.Implementations;
    using DataConditions.Interfaces;
    using Interfaces;
    using Models;

    public class XGrille_WurfweiteRepository :
        Repository<XGrille_WurfweiteLegacy>, IXGrille_WurfweiteRepository
    {
        /// <summary>
        /// Loads every row and returns the first whose L and H both equal the arguments, or null
        /// when no row has that pair.
        /// </summary>
        public XGrille_WurfweiteLegacy GetWurfseiteData(int l, int h)
        {
            return GetAll().ToList().FirstOrDefault(f => f.L == l && f.H == h);
        }

        public override IEnumerable<XGrille_WurfweiteLegacy> GetAll()
        {
            return XGrille_WurfweiteLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<XGrille_WurfweiteLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return XGrille_WurfweiteLegacy.GetList(whereCondition, conn);
        }
    }
}
