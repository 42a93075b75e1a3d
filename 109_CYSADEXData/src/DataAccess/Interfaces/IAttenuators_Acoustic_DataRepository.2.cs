/*
 * Repository and data-loader contract for Attenuators_Acoustic_DataLegacy, adding only a
 * single-record lookup by integer id.
 */
using System.Linq.Expressions;
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IAttenuators_Acoustic_DataRepository : IRepository<Attenuators_Acoustic_DataLegacy>, IDataLoaderRepository
    {
        Attenuators_Acoustic_DataLegacy GetByKey(int id);
    }
}
