/*
 * Declares lookups for JZ_TechnischeDatenLegacy rows: one row by variante together with integer
 * hmin, hmax and b, or a sequence for a variante, with an overload that also takes width and
 * height.
 */
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IJZ_TechnischeDatenRepository : IRepository<JZ_TechnischeDatenLegacy>, IDataLoaderRepository
    {
        JZ_TechnischeDatenLegacy GetByKey(string variante, int hmin, int hmax, int b);

        IEnumerable<JZ_TechnischeDatenLegacy> GetJZTechnischeDaten(string variante);

        IEnumerable<JZ_TechnischeDatenLegacy> GetJZTechnischeDaten(string variante, int width, int height);
    }
}
