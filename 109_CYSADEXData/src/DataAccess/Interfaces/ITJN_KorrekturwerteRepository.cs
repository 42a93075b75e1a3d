/*
 * Keys TJN_KorrekturwerteLegacy rows by groesse, variante and neigungswinkel; the two lookups
 * differ only in taking variante as an int or as a string.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface ITJN_KorrekturwerteRepository : IRepository<TJN_KorrekturwerteLegacy>, IDataLoaderRepository
    {
        TJN_KorrekturwerteLegacy GetByKey(string groesse, int variante, int neigungswinkel);

        TJN_KorrekturwerteLegacy GetTJNKorrekturwerte(string groesse, string variante, int neigungswinkel);
    }
}
