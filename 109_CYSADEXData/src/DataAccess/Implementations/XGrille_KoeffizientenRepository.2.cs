/*
 * Reads XGrille_Koeffizienten rows through a connection from the base repository: all rows, rows
 * matching a condition, one row by integer key, or one row picked by material and coefficient.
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

    public class XGrille_KoeffizientenRepository :
        Repository<XGrille_KoeffizientenLegacy>, IXGrille_KoeffizientenRepository
    {
        /// <summary>
        /// Loads every row and filters in memory. Both Material, compared ordinally, and
        /// Koeffizient must match; otherwise the result is null.
        /// </summary>
        public XGrille_KoeffizientenLegacy GetKoeffizientenData(string material, int coefficient)
        {
            return GetAll().ToList()
                .FirstOrDefault(f => f.Material == material && f.Koeffizient == coefficient);
        }

        public override IEnumerable<XGrille_KoeffizientenLegacy> GetAll()
        {
            return XGrille_KoeffizientenLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<XGrille_KoeffizientenLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return XGrille_KoeffizientenLegacy.GetList(whereCondition, conn);
        }

        /// <summary>
        /// Unlike GetKoeffizientenData, this leaves the lookup to the model's GetByKey with a new
        /// connection, instead of scanning all rows.
        /// </summary>
        public virtual XGrille_KoeffizientenLegacy GetByKey(int xGrilleID)
        {
            DbConnection conn = CreateConnection();
            return XGrille_KoeffizientenLegacy.GetByKey(xGrilleID, conn);
        }
    }
}
