/*
 * Reads grille volume-flow rows, all or by condition, using a connection from the base repository
 * and the model's static GetList. GetVolumenstromData picks one row by its L and H dimensions.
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
    public class XGrille_VolumenstromRepository : Repository< XGrille_VolumenstromLegacy>, IXGrille_VolumenstromRepository
    {
        /// <summary>
        /// Filters in memory after loading every row. With l = 600 and h = 200, it returns the
        /// first row having L 600 and H 200, or null if none exists.
        /// </summary>
        public XGrille_VolumenstromLegacy GetVolumenstromData(int l, int h)
        {
            var data = GetAll().ToList(); 

            return data.FirstOrDefault(f => f.L == l && f.H == h);
        }

        public override IEnumerable<XGrille_VolumenstromLegacy> GetAll()
        {
            DbConnection conn = CreateConnection();
            return XGrille_VolumenstromLegacy.GetList(conn);
        }

        public override IEnumerable<XGrille_VolumenstromLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return XGrille_VolumenstromLegacy.GetList(whereCondition, conn);
        }
    }
#endregion
}
