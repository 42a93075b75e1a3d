/*
 * Repository for AcousticVFCParamLegacy rows, where each query returns a sequence filtered by
 * serie and SerieExt. The longer GetParams overload puts size before typ, and the silencer query
 * filters by size only.
 */
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IAcousticVFCParamRepository : IRepository<AcousticVFCParamLegacy>, IDataLoaderRepository
	{
		IEnumerable<AcousticVFCParamLegacy> GetParams(
			string serie,
			string SerieExt,
			int typ,
			bool hasCladding);
		IEnumerable<AcousticVFCParamLegacy> GetSilencerParamsBySerie(
			string serie,
			string SerieExt,
			int size);
		IEnumerable<AcousticVFCParamLegacy> GetParams(
			string serie,
			string SerieExt,
			int size,
			int typ,
			bool hasCladding);
	}
}
