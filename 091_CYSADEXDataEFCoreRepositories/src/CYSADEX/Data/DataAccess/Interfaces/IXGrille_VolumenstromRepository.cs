using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq.Expressions;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// GetVolumenstromData matches l to L and h to H exactly, so swapping the arguments looks up a
    /// different size; null when no row has that pair.
    /// </summary>
    public interface IXGrille_VolumenstromRepository : IRepository<XGrille_VolumenstromLegacy>
    {
        /// <summary>
        /// Returns all entries
        /// </summary>
        /// <returns></returns>
        IEnumerable<XGrille_VolumenstromLegacy> GetAll();

        /// <summary>
        /// Restores all data with specified conditions
        /// </summary>
        /// <param name="conditions">conditions to be applied</param>
        IEnumerable<XGrille_VolumenstromLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions);
        /// <summary>
        /// Ruft die Volumenstrom-Daten für die Werte L und H ab
        /// </summary>
        /// <param name="l">The l value the volumenstrom data should be returned for</param>
        /// <param name="h">The h value the volumenstrom data should be returned for</param>
        XGrille_VolumenstromLegacy GetVolumenstromData(int l, int h);
    }
}
