/*
 * Looks up TJN_KorrekturwerteLegacy rows through the model's static list and key queries, and each
 * method asks the inherited CreateConnection for the connection it passes on. GetTJNKorrekturwerte
 * matches size, variant and angle in memory over the result of GetAll. GetByKey hands the same
 * three values to the model's own key lookup instead.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Data.Common;
using System.Linq;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class TJN_KorrekturwerteRepository : Repository<TJN_KorrekturwerteLegacy>, ITJN_KorrekturwerteRepository
    {
        public TJN_KorrekturwerteLegacy GetTJNKorrekturwerte(string groesse, string variante, int neigungswinkel)
        {
           // Returns null when no row matches. Because && short-circuits, variante is only parsed
           // for rows whose Groesse already matches, so a non-numeric variante throws
           // FormatException only if at least one such row exists.
           return GetAll().ToList().FirstOrDefault(f => f.Groesse == groesse && f.Variante == int.Parse(variante) && f.Neigungswinkel == neigungswinkel);
        }

        public override IEnumerable<TJN_KorrekturwerteLegacy> GetAll()
        {
            return TJN_KorrekturwerteLegacy.GetList(CreateConnection());
        }
        public override IEnumerable<TJN_KorrekturwerteLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
            return TJN_KorrekturwerteLegacy.GetList(whereCondition, connection);
        }
        public virtual TJN_KorrekturwerteLegacy GetByKey(string groesse, int variante, int neigungswinkel)
        {
            DbConnection connection = CreateConnection();
            return TJN_KorrekturwerteLegacy.GetByKey(groesse, variante, neigungswinkel, connection);
        }
    }
}
