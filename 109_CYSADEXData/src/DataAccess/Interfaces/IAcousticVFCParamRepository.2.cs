/*
 * Repository and data-loader contract for AcousticVFCParamLegacy whose lookups all return
 * sequences. The two GetParams overloads differ only by the extra size argument, and
 * GetSilencerParamsBySerie takes size with neither typ nor hasCladding.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IAcousticVFCParamRepository : IRepository<AcousticVFCParamLegacy>, IDataLoaderRepository
    {
        IEnumerable<AcousticVFCParamLegacy> GetParams(string serie, string SerieExt, int typ, bool hasCladding);

        IEnumerable<AcousticVFCParamLegacy> GetSilencerParamsBySerie(string serie, string SerieExt, int size);

        IEnumerable<AcousticVFCParamLegacy> GetParams(string serie, string SerieExt, int size, int typ, bool hasCladding);
    }
}
