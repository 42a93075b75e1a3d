/*
 * Maps the two X-GRILLE order-code families to a target series name and a source series string,
 * returning false with an empty output for any other code; GetSerieName returns the series alias
 * unchanged.
 */
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Services;

using System;
using System.Runtime.CompilerServices;


namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
	internal partial class AirGrillesConverterHelper : IConverterHelper
	{
		public string GetSerieName(IOrderCode orderCode)
		{
			return orderCode.SerieAlias;
		}

		/// <summary>
		/// Matching is by prefix, so any code that continues after "X-GRILLE-B" still matches. The
		/// result depends only on whether the output was set.
		/// </summary>
		public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
		{
			origSerie = string.Empty;
			if (sourceOrdercode.StartsWith("X-GRILLE-B"))
			{
				origSerie = "<2.3.18X-GRILLE-B";
			}
			else if (sourceOrdercode.StartsWith("X-GRILLE-C"))
			{
				origSerie = "<2.3.18X-GRILLE-C";
			}
			return !string.IsNullOrEmpty(origSerie);
		}

		public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
		{
			targetSerie = string.Empty;
			if (orderCode.StartsWith("X-GRILLE-B"))
			{
				targetSerie = "X-GRILLE-Basic-2014";
			}
			else if (orderCode.StartsWith("X-GRILLE-C"))
			{
				targetSerie = "X-GRILLE-Cover-2014";
			}
			return !string.IsNullOrEmpty(targetSerie);
		}

		public AirGrillesConverterHelper()
		{
		}
	}
}
