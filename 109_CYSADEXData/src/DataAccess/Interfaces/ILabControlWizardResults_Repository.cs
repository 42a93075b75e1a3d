using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the LabControlWizardResults table.
    /// </summary>
    public interface ILabControlWizardResults_Repository : IRepository<LabControlWizardResultsLegacy>, IDataLoaderRepository
    {
    }
}
