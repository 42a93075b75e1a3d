using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq.Expressions;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// GetWurfseiteData keys on the exact L/H pair in that order, like the volume-flow lookup; null
    /// when none matches, first row on duplicates.
    /// </summary>
    public interface IXGrille_WurfweiteRepository : IRepository<XGrille_WurfweiteLegacy>
    {
        /// <summary>
        /// Returns all entries
        /// </summary>
        /// <returns></returns>
        IEnumerable<XGrille_WurfweiteLegacy> GetAll();

        /// <summary>
        /// Restores all data with specified conditions
        /// </summary>
        /// <param name="conditions">conditions to be applied</param>
        IEnumerable<XGrille_WurfweiteLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions);
        /// <summary>
        /// Ruft die Wurfweite-Daten für die Werte L und H ab
        /// </summary>
        /// <param name="l">The l value the wurfweite data should be returned for</param>
        /// <param name="h">The h value the wurfweite data should be returned for</param>
        XGrille_WurfweiteLegacy GetWurfseiteData(int l, int h);
    }
}
