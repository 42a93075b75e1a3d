/*
 * Repository and data-loader contract for JZ_AnbauteileLegacy, fetched by attachment.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IJZ_AnbauteileRepository : IRepository<JZ_AnbauteileLegacy>, IDataLoaderRepository
    {
        JZ_AnbauteileLegacy GetByAttachment(string attachment);
    }
}
