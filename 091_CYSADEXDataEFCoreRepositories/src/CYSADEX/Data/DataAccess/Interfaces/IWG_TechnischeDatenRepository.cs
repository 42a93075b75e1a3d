using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq.Expressions;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// GetWGBerechnungdata here returns technical data; its name matches the calculation lookup, so
    /// go by the repository type, not the method name.
    /// </summary>
    public interface IWG_TechnischeDatenRepository : IRepository<WG_TechnischeDatenLegacy>
    {
        /// <summary>
        /// Returns all entries
        /// </summary>
        /// <returns></returns>
        IEnumerable<WG_TechnischeDatenLegacy> GetAll();

        /// <summary>
        /// Restores all technical data with specified conditions
        /// </summary>
        /// <param name="conditions">conditions to be applied</param>
        IEnumerable<WG_TechnischeDatenLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions);
        /// <summary>
        /// Liefert die technischen Daten für eine Variante
        /// </summary>
        /// <param name="variante">The variant the technical data should be returned for</param>
        WG_TechnischeDatenLegacy GetWGBerechnungdata(string variante);
    }
}
