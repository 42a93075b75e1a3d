/*
 * Reads torque rows through JZ_DrehmomentLegacy. Rows can be found in two ways: by width and a
 * height that falls within a row's band, or by the exact band key.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.ClassMapping;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Data.Common;

namespace CYSADEX.Data.DataAccess.Implementations
{
    
    /// <summary>CYSADEX6.DataAccess JZ_DrehmomentRepository</summary>
    public class JZ_DrehmomentRepository : Repository<JZ_DrehmomentLegacy>, IJZ_DrehmomentRepository
    {
        /// <summary>
        /// A row matches when Variante is equal, B equals Width, and Heigth lies within Hmin to
        /// Hmax, both ends included. For example, width 600 and height 400 match a row with B 600
        /// spanning 200 to 400, while height 401 does not. With overlapping bands, the first match
        /// wins.
        /// </summary>
        public JZ_DrehmomentLegacy GetDrehmomentDaten(string Variante, int Width, int Heigth)
        {
            return GetAll().FirstOrDefault(f => f.Variante == Variante && f.B == Width && (f.Hmin <= Heigth && Heigth <= f.Hmax));
        }
        public override System.Collections.Generic.IEnumerable<JZ_DrehmomentLegacy> GetAll()
        {
                return JZ_DrehmomentLegacy.GetList(CreateConnection());
        }
        
		public override IEnumerable<JZ_DrehmomentLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
                return JZ_DrehmomentLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// CYSADEX6.DataAccess JZ_DrehmomentRepository GetByKey
        /// </summary>
        public virtual JZ_DrehmomentLegacy GetByKey(string variante, int hmin, int hmax, int b)
        {
            // Needs the exact band bounds rather than a height inside them; the argument order
            // here differs from GetDrehmomentDaten.
            DbConnection connection = CreateConnection();
            return JZ_DrehmomentLegacy.GetByKey(variante, hmin, hmax, b, connection);
        }
    }
}
