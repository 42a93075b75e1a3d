/*
 * Reads grille coefficient rows, unfiltered, filtered by condition, or by integer id. Each call
 * takes a connection from the base repository and passes it to the model's static loaders.
 * GetKoeffizientenData selects by material and coefficient.
 */
using System.Collections.Generic;
using System.Linq;
using System.Data.Common;

using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;

using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
    #region Model
    public class XGrille_KoeffizientenRepository : Repository< XGrille_KoeffizientenLegacy>, IXGrille_KoeffizientenRepository
    {
        /// <summary>
        /// Loads the whole table and filters in memory. It returns the first row whose Material
        /// matches exactly (case-sensitive) and whose Koeffizient equals the integer, or null if
        /// none does.
        /// </summary>
        public XGrille_KoeffizientenLegacy GetKoeffizientenData(string material, int coefficient)
        {
            var data = GetAll().ToList();

            return data.FirstOrDefault(f => f.Material == material && f.Koeffizient == coefficient);
        }

        public override IEnumerable<XGrille_KoeffizientenLegacy> GetAll()
        {
            DbConnection conn = CreateConnection();
            return XGrille_KoeffizientenLegacy.GetList(conn);
        }

        public override IEnumerable<XGrille_KoeffizientenLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return XGrille_KoeffizientenLegacy.GetList(whereCondition, conn);
        }

        public virtual XGrille_KoeffizientenLegacy GetByKey(int xGrilleID)
        {
            DbConnection conn = CreateConnection();
            return XGrille_KoeffizientenLegacy.GetByKey(xGrilleID, conn);
        }
    }
#endregion
}
