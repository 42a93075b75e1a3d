using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq.Expressions;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// GetKoeffizientenData names its first parameter materialtype here but material in the
    /// implementation; named arguments through this interface must use materialtype. GetByKey uses
    /// First, GetKoeffizientenData FirstOrDefault.
    /// </summary>
    public interface IXGrille_KoeffizientenRepository : IRepository<XGrille_KoeffizientenLegacy>
    {
        /// <summary>
        /// Returns all entries
        /// </summary>
        /// <returns></returns>
        IEnumerable<XGrille_KoeffizientenLegacy> GetAll();

        /// <summary>
        /// Returns a single entry with specified key
        /// </summary>
        /// <param name="xGrilleID">The id to be returned</param>
        XGrille_KoeffizientenLegacy GetByKey(int xGrilleID);

        /// <summary>
        /// Restores all data with specified conditions
        /// </summary>
        /// <param name="conditions">conditions to be applied</param>
        IEnumerable<XGrille_KoeffizientenLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions);
        /// <summary>
        /// Ruft die Koeffizienten-Daten für ein Material und einen Koeffizienten ab
        /// </summary>
        /// <param name="materialtype">The materialtype the coefficient data should be returned for</param>
        /// <param name="coefficient">The coefficient the coefficient data should be returned for</param>
        XGrille_KoeffizientenLegacy GetKoeffizientenData(string materialtype, int coefficient);
    }
}
