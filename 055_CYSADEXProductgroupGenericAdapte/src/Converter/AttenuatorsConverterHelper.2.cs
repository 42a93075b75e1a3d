/*
 * Maps attenuator order codes to target series names and source series strings by prefix. It also
 * adds an "A" suffix to five series aliases so that they match the prefixes the two mappings test.
 */
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Services;

using System;
using System.Linq;
using System.Runtime.CompilerServices;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
	internal partial class AttenuatorsConverterHelper : IConverterHelper
	{
		/// <summary>
		/// Only the exact aliases MK, RK, XK, MS and XS get the suffix, e.g. "MK" becomes "MKA";
		/// any other alias is returned as is.
		/// </summary>
		public string GetSerieName(IOrderCode orderCode)
		{
			if (new string[]
			{
				"MK",
				"RK",
				"XK",
				"MS",
				"XS"
			}.Contains(orderCode.SerieAlias))
			{
				return string.Format("{0}A", orderCode.SerieAlias);
			}
			return orderCode.SerieAlias;
		}

		public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
		{
			bool result = true;
			// CAK is tested before CA because every CAK code also starts with CA and would
			// otherwise be mapped to "CA-2014".
			if (orderCode.StartsWith("CAK"))
			{
				targetSerie = "CAK-2014";
			}
			else if (orderCode.StartsWith("CA"))
			{
				targetSerie = "CA-2014";
			}
			else if (orderCode.StartsWith("CB"))
			{
				targetSerie = "CB-2014";
			}
			else if (orderCode.StartsWith("CF"))
			{
				targetSerie = "CF-2014";
			}
			else if (orderCode.StartsWith("CS"))
			{
				targetSerie = "CS-2014";
			}
			else if (orderCode.StartsWith("MKA"))
			{
				// The A-suffixed prefixes map back to the plain series name, so "MKA..." gives
				// "MK-2014".
				targetSerie = "MK-2014";
			}
			else if (orderCode.StartsWith("MSA"))
			{
				targetSerie = "MS-2014";
			}
			else if (orderCode.StartsWith("RKA"))
			{
				targetSerie = "RK-2014";
			}
			else if (orderCode.StartsWith("XKA"))
			{
				targetSerie = "XK-2014";
			}
			else if (orderCode.StartsWith("XSA"))
			{
				targetSerie = "XS-2014";
			}
			else
			{
				result = false;
				targetSerie = string.Empty;
			}
			return result;
		}

		/// <summary>
		/// Follows the same prefix order as TryGetSerieNameBySerie. An unmatched code returns false
		/// with an empty origSerie, and a null code throws at the first StartsWith.
		/// </summary>
		public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
		{
			bool result = true;
			origSerie = string.Empty;
			if (sourceOrdercode.StartsWith("CAK"))
			{
				origSerie = "<2.4.0CAK";
			}
			else if (sourceOrdercode.StartsWith("CA"))
			{
				origSerie = "<2.4.0CA";
			}
			else if (sourceOrdercode.StartsWith("CB"))
			{
				origSerie = "<2.4.0CB";
			}
			else if (sourceOrdercode.StartsWith("CF"))
			{
				origSerie = "<2.4.0CF";
			}
			else if (sourceOrdercode.StartsWith("CS"))
			{
				origSerie = "<2.4.0CS";
			}
			else if (sourceOrdercode.StartsWith("MKA"))
			{
				origSerie = "<2.4.0MKA";
			}
			else if (sourceOrdercode.StartsWith("MSA"))
			{
				origSerie = "<2.4.0MSA";
			}
			else if (sourceOrdercode.StartsWith("RKA"))
			{
				origSerie = (origSerie = "<2.4.0RKA");
			}
			else if (sourceOrdercode.StartsWith("XKA"))
			{
				origSerie = "<2.4.0XKA";
			}
			else if (sourceOrdercode.StartsWith("XSA"))
			{
				origSerie = "<2.4.0XSA";
			}
			else
			{
				result = false;
				origSerie = string.Empty;
			}
			return result;
		}

		public AttenuatorsConverterHelper()
		{
		}
	}
}
