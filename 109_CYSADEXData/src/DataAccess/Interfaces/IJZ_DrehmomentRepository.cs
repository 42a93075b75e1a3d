/*
 * Repository and data-loader contract for JZ_DrehmomentLegacy: GetByKey takes variante, hmin, hmax
 * and b, and GetDrehmomentDaten takes Variante, Width and Heigth.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IJZ_DrehmomentRepository : IRepository<JZ_DrehmomentLegacy>, IDataLoaderRepository
    {
        JZ_DrehmomentLegacy GetByKey(string variante, int hmin, int hmax, int b);

        JZ_DrehmomentLegacy GetDrehmomentDaten(string Variante, int Width, int Heigth);
    }
}
