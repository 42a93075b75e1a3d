/*
 * Reads TJN_Korrekturwerte rows as TJN_KorrekturwerteLegacy through BaseRepository. Two lookups
 * use the same three-part key of Groesse, Variante and Neigungswinkel. GetByKey takes the variant
 * as an int and goes through First, while GetTJNKorrekturwerte accepts it as text, converts it and
 * goes through FirstOrDefault.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class TJN_KorrekturwerteRepository : BaseRepository<TJN_Korrekturwerte>, ITJN_KorrekturwerteRepository
    {
        public TJN_KorrekturwerteRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<TJN_KorrekturwerteLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<TJN_KorrekturwerteLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
        
        public TJN_KorrekturwerteLegacy GetByKey(string groesse, int variante, int neigungswinkel)
        {
            return First(x => x.Groesse == groesse && x.Variante == variante && x.Neigungswinkel == neigungswinkel);
        }

        public TJN_KorrekturwerteLegacy GetTJNKorrekturwerte(string groesse, string variante, int neigungswinkel)
        {
            // int.Parse runs before any query and throws FormatException for non-numeric text and
            // ArgumentNullException for null; "3" and " 3 " both become 3.
            var intVariante = int.Parse(variante);
            return FirstOrDefault(x => x.Groesse == groesse && x.Variante == intVariante && x.Neigungswinkel == neigungswinkel);
        }
    }
}
