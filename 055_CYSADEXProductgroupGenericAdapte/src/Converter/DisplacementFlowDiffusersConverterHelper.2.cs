/*
 * Maps order codes by prefix: codes starting with "QL-WF" target series "QL-WF-2014", codes
 * starting with "QL-" get original series "<2.8.0QL", and the series name is the code's alias.
 */
using Tools.Interchange;

using CYSADEX.Core.Service;
using System;
using CYSADEX.Core.Services;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    class DisplacementFlowDiffusersConverterHelper : IConverterHelper
    {
		internal DisplacementFlowDiffusersConverterHelper()
		{
		}


		public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
		{
			bool success = true;
			if (orderCode.StartsWith("QL-WF"))
			{ 
				targetSerie = "QL-WF-2014";
			}
			else
			{
				success = false;
				targetSerie = String.Empty;
			}

			return success;
		}


		public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
		{
			origSerie = string.Empty;
			// This broader prefix also accepts "QL-" codes that TryGetSerieNameBySerie rejects.
			if (sourceOrdercode.StartsWith("QL-"))
				origSerie = "<2.8.0QL";

			return !String.IsNullOrEmpty(origSerie);
		}


		public String GetSerieName(IOrderCode orderCode)
		{
			return orderCode.SerieAlias;
		}
	}
}
