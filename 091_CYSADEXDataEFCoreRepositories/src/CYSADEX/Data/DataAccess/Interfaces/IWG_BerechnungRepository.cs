using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq.Expressions;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Contract typed on WG_BerechnungLegacy; GetWGBerechnungData yields null when no Variante
    /// matches, since the implementation uses FirstOrDefault, and the first match on duplicates.
    /// </summary>
    public interface IWG_BerechnungRepository : IRepository<WG_BerechnungLegacy>
    {
        /// <summary>
        /// Returns all entries
        /// </summary>
        /// <returns></returns>
        IEnumerable<WG_BerechnungLegacy> GetAll();

        /// <summary>
        /// Restores all data with specified conditions
        /// </summary>
        /// <param name="conditions">conditions to be applied</param>
        IEnumerable<WG_BerechnungLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions);
        /// <summary>
        /// Liefert die Berechnungs-Daten für eine Variante
        /// </summary>
        /// <param name="variante">The variant the data should be returned for</param>
        WG_BerechnungLegacy GetWGBerechnungData(string variante);
    }
}
