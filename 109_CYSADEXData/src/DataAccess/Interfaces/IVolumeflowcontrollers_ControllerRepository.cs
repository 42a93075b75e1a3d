/*
 * Selects Volumeflowcontrollers_ControllerLegacy rows by serie, device function and an integer
 * minimum torque; GetCoefficients also takes a control component and an optional actuator and
 * returns one row, while GetControlComponentsByTorque returns a sequence.
 */
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IVolumeflowcontrollers_ControllerRepository : IRepository<Volumeflowcontrollers_ControllerLegacy>, IDataLoaderRepository
    {
        Volumeflowcontrollers_ControllerLegacy GetCoefficients(string Serie, string ControlComponent, string DeviceFunction, int minTorque, string Actuator = "");
        IEnumerable<Volumeflowcontrollers_ControllerLegacy> GetControlComponentsByTorque(string Serie, string DeviceFunction, int minTorque);
    }
}
