/*
 * Finds one VFC_ComponentsLegacy row by control component, controller, actuator and usage, all
 * passed as strings.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IVFC_ComponentsRepository : IRepository<VFC_ComponentsLegacy>, IDataLoaderRepository
    {
        VFC_ComponentsLegacy GetByKey(string controlComponent, string controller, string actuator, string usage);
    }
}
