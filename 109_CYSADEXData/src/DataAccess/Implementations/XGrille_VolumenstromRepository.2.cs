/*
 * Reads XGrille_Volumenstrom rows through a connection from the base repository: all rows, rows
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

    public class XGrille_VolumenstromRepository :
        Repository<XGrille_VolumenstromLegacy>, IXGrille_VolumenstromRepository
    {
        /// <summary>
        /// Loads every row and returns the first where both L and H equal the arguments, or null.
        /// Example: (600, 300) needs a row with L 600 and H 300.
        /// </summary>
        public XGrille_VolumenstromLegacy GetVolumenstromData(int l, int h)
        {
            return GetAll().ToList()
                .FirstOrDefault(f => f.L == l && f.H == h);
        }

        public override IEnumerable<XGrille_VolumenstromLegacy> GetAll()
        {
            return XGrille_VolumenstromLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<XGrille_VolumenstromLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return XGrille_VolumenstromLegacy.GetList(whereCondition, conn);
        }
    }
}
