/*
 * Reads JZ_DrehmomentLegacy rows through the model's static GetList and GetByKey, and picks the
 * row for a given variant, width and height from the full list. Rows are identified by a variant,
 * a height band from Hmin to Hmax, and a width B.
 */
using CYSADEX.Data.DataAccess.Implementations;
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using System.Linq;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class JZ_DrehmomentRepository : Repository<JZ_DrehmomentLegacy>, IJZ_DrehmomentRepository
    {
        /// <summary>
        /// Filters in memory on an exact Variante, an exact B and a height band that includes both
        /// ends. For example, with Width 300 and Heigth 600, a row with B 300, Hmin 400 and Hmax
        /// 600 matches, but one with Hmax 599 does not. If bands overlap, the first row in GetAll's
        /// order wins, and no match gives the default.
        /// </summary>
        public JZ_DrehmomentLegacy GetDrehmomentDaten(string Variante, int Width, int Heigth)
        {
            return GetAll().FirstOrDefault(f => f.Variante == Variante && f.B == Width && f.Hmin <= Heigth && Heigth <= f.Hmax);
        }

        public override IEnumerable<JZ_DrehmomentLegacy> GetAll()
        {
            return CYSADEX.Data.Models.JZ_DrehmomentLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<JZ_DrehmomentLegacy> Where(IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            return CYSADEX.Data.Models.JZ_DrehmomentLegacy.GetList(whereCondition, conn);
        }

        /// <summary>
        /// The parameter order here is variante, hmin, hmax, b, which differs from
        /// GetDrehmomentDaten's variante, width, height.
        /// </summary>
        public virtual JZ_DrehmomentLegacy GetByKey(string variante, int hmin, int hmax, int b)
        {
            var conn = CreateConnection();
            return CYSADEX.Data.Models.JZ_DrehmomentLegacy.GetByKey(variante, hmin, hmax, b, conn);
        }
    }
}
