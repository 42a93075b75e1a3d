/*
 * Gets an XGrille_KoeffizientenLegacy row either by integer xGrilleID or by a material string
 * together with an integer coefficient.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IXGrille_KoeffizientenRepository : IRepository<XGrille_KoeffizientenLegacy>, IDataLoaderRepository
    {
        XGrille_KoeffizientenLegacy GetByKey(int xGrilleID);
        XGrille_KoeffizientenLegacy GetKoeffizientenData(string material, int coefficient);
    }
}
