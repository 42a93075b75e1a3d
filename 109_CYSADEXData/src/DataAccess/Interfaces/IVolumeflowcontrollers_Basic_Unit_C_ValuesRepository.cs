/*
 * Keys every Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy lookup with strings: GetByKey takes
 * serie, size_D_or_B and height, while GetCoefficients takes serie, diameter and height plus a
 * measuring device.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IVolumeflowcontrollers_Basic_Unit_C_ValuesRepository : IRepository<Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy>, IDataLoaderRepository
    {
        Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy GetByKey(string serie, string size_D_or_B, string height);
        Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy GetCoefficients(string Serie, string Diameter, string Height, string measuringdevice);
    }
}
