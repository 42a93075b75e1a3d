/*
 * Finds fan models that match a search criteria object. It loads catalog tables from the data path
 * given at construction and narrows them step by step. A category description narrows categories
 * first, then ranges and series through their foreign keys. Models are then gathered for each
 * surviving series and pruned by optional attribute filters. Each remaining model is checked
 * against its aerodynamic curve rows for the requested airflow and static pressure, and each
 * survivor is returned as an id, name, frequency and voltage.
 */
using System;
using System.Collections.Generic;
using System.Linq;
namespace DorsaTor
{
	public class SearchFans : ISearchFans
	{
		/// <summary>
		/// Passed unchanged to each table loader on every search; nothing loaded is kept in this
		/// object between calls.
		/// </summary>
		private string _pathData { get; set; }

		public SearchFans(string pathData)
		{
			_pathData = pathData;
		}

		public List<ResultSearch> SearchFansByFilter(CriteriaSearch criteria)
		{
			var model = new Models.Models();
			var modelsCategories = new Models.ModelCategory();
			var modelsRanges = new Models.ModelRange();
			var modelsSeries = new Models.ModelSeries();

			var models = model.get(_pathData);
			var modelsCategory = modelsCategories.get(_pathData);
			var modelsRange = modelsRanges.get(_pathData);
			var modelSeries = modelsSeries.get(_pathData);

			//Exec Filter by Criteria
			//Step 1  Filter by Category
			if (!string.IsNullOrEmpty(criteria.TypeFans))
			{
				// The "ALL" test ignores case, but the description match below is exact, so "all"
				// turns the filter off while any other text must match a category description
				// exactly, including case.
				if (criteria.TypeFans.ToUpper() != "ALL")
				{
					modelsCategory = modelsCategory.Where(x => x.Description == criteria.TypeFans).ToList();
					List<int> idxCat = new List<int>();
					foreach (var c in modelsCategory)
						idxCat.Add(c.Pk);

					// A range survives only if its category key is among the matched category
					// keys; a description that matches nothing empties every later list, and the
					// search returns no results.
					modelsRange = modelsRange.Where(x => idxCat.Contains(x.FK_ModelCategories)).ToList();
					List<int> idxRange = new List<int>();
					foreach (var r in modelsRange)
						idxRange.Add(r.Pk);

					modelSeries = modelSeries.Where(x => idxRange.Contains(x.FK_ModelRange)).ToList();
				}
			}

			// Models are collected per series, so a model whose series was filtered out, or that
			// points at no loaded series, never reaches the results.
			List<Models.Models> filterModels = new List<Models.Models>();

			foreach (var ms in modelSeries)
			{
				var filterModel = models
					.Where(x => x.Fk_ModelSerie == ms.Pk)
					.ToList();

				// Numeric filters treat 0 or below as not set, and text filters treat null, empty
				// or any casing of "ALL" as not set; every filter that is set must match exactly.
				if (criteria.ImpellerMaterial > 0)
				{
					filterModel = filterModel.Where(x => x.Fk_ImpelerMaterial == criteria.ImpellerMaterial).ToList();
				}

				if (criteria.ImpellerDiameter > 0)
				{
					filterModel = filterModel.Where(x => x.ImpelerDiameter == criteria.ImpellerDiameter).ToList();
				}

				if (!string.IsNullOrEmpty(criteria.Frequency))
				{
					if (criteria.Frequency.ToUpper() != "ALL")
					{
						filterModel = filterModel.Where(x => x.Frequency == criteria.Frequency).ToList();
					}
				}

				if (!string.IsNullOrEmpty(criteria.OperatingVoltage))
				{
					if (criteria.OperatingVoltage.ToUpper() != "ALL")
					{
						filterModel = filterModel.Where(x => x.OperatingVoltage == criteria.OperatingVoltage).ToList();
					}
				}

				if (criteria.NumberPoles > 0)
				{
					filterModel = filterModel.Where(x => x.NumberOfPoles == criteria.NumberPoles).ToList();
				}

				if (criteria.AirflowDirection > 0)
				{
					filterModel = filterModel.Where(x => x.Fk_AirflowDirection == criteria.AirflowDirection).ToList();
				}

				if (criteria.ElectricalConnection > 0)
				{
					// These two keys are strings on the model, so the integer criterion is
					// compared through its decimal text: 3 matches "3" but not "03".
					filterModel = filterModel.Where(x => x.Fk_ElectricalConnection == criteria.ElectricalConnection.ToString()).ToList();
				}

				if (criteria.TypeConnection > 0)
				{
					filterModel = filterModel.Where(x => x.Fk_TypeOfConnection == criteria.TypeConnection.ToString()).ToList();
				}

				if (!string.IsNullOrEmpty(criteria.Compliance))
				{
					if (criteria.Compliance.ToUpper() != "ALL")
					{
						filterModel = filterModel.Where(x => x.StandardCompliance == criteria.Compliance).ToList();
					}
				}

				filterModels.AddRange(filterModel);
			}

			// Tolerance is a whole percentage; the float division turns 10 into about 0.1, and the
			// float rounding carries into the double.
			double tolerance = criteria.Tolerance / 100.0f;
			List<ResultSearch> results = new List<ResultSearch>();
			var AerodynamicData = new Models.ModelAerodynamicData();
			var listAero = AerodynamicData.get(_pathData);
			foreach (var r in filterModels)
			{
				// Starts as passing, so when neither airflow nor pressure is requested a model is
				// kept even if it has no aerodynamic rows.
				bool filtro = true;
				if(criteria.AirFlow > 0)
				{
					// Any AerodynamicCurve1 row of this model whose X range contains the airflow
					// is enough; the pressure check below may be met by a different row.
					filtro = listAero.Where(x => x.Fk_Model == r.Pk && x.Name == "AerodynamicCurve1" && x.MinX <= (decimal)criteria.AirFlow && x.MaxX >= (decimal)criteria.AirFlow).Count() > 0;

				}
				if (criteria.StaticPressure > 0)
				{
					filtro = filtro && listAero.Where(x => x.Fk_Model == r.Pk && x.Name == "AerodynamicCurve1" && x.MinY <= (decimal)criteria.StaticPressure && x.MaxY >= (decimal)criteria.StaticPressure).Count() > 0;

				}
				if (criteria.StaticPressure > 0 && criteria.AirFlow > 0 && filtro)
				{
					// Both range checks passed, so at least one curve row exists and this is not
					// null; the row with the highest Rpm is the one evaluated.
					var polCurr = listAero.Where(x => x.Fk_Model == r.Pk && x.Name == "AerodynamicCurve1")
						.OrderByDescending(x => x.Rpm).FirstOrDefault();

					var estatica = getMaxPressureRPM(polCurr, criteria.AirFlow);
					// For example, a curve giving 200 at the requested airflow with Tolerance 10
					// sets the limit at 220, so a requested pressure of 215 keeps the model and
					// 225 drops it.
					var limiteTolerancia = estatica + (estatica * tolerance);

					if (criteria.StaticPressure > limiteTolerancia)
						filtro = false;

				}

				if(filtro)
				results.Add(new ResultSearch { Id = r.Pk, Name = r.ModelType, Frequency = r.Frequency, Voltage = r.OperatingVoltage});
			}

			return results;
		}

		/// <summary>
		/// Evaluates the row's polynomial at AirFlow, with the first non-null coefficient as the
		/// highest power and the last as the constant. Dropping a null lowers the power of every
		/// coefficient before the gap. For example, Coefficient1 = -0.01, Coefficient2 = 0 and
		/// Coefficient3 = 300 at AirFlow 100 give -100 + 0 + 300 = 200. With no coefficients the
		/// result is 0.
		/// </summary>
		private double getMaxPressureRPM(Models.ModelAerodynamicData pol, double AirFlow)
		{
			List<double> coefficients = new List<double>();

			if (pol.Coefficient1 != null) coefficients.Add((double)pol.Coefficient1);
			if (pol.Coefficient2 != null) coefficients.Add((double)pol.Coefficient2);
			if (pol.Coefficient3 != null) coefficients.Add((double)pol.Coefficient3);
			if (pol.Coefficient4 != null) coefficients.Add((double)pol.Coefficient4);
			if (pol.Coefficient5 != null) coefficients.Add((double)pol.Coefficient5);
			if (pol.Coefficient6 != null) coefficients.Add((double)pol.Coefficient6);
			if (pol.Coefficient7 != null) coefficients.Add((double)pol.Coefficient7);
			if (pol.Coefficient8 != null) coefficients.Add((double)pol.Coefficient8);
			if (pol.Coefficient9 != null) coefficients.Add((double)pol.Coefficient9);
			if (pol.Coefficient10 != null) coefficients.Add((double)pol.Coefficient10);

			int exponent = coefficients.Count() - 1;
			double qV = 0;
			// Calcula o valor de qV sabendo que f(x) = a.x^n + b.x^n-1 ... + z.x^0
			foreach (double i in coefficients)
			{
				qV += i * Math.Pow(AirFlow, exponent);
				exponent--;
			}

			return qV;
		}
	}

	/// <summary>
	/// Numeric fields at 0 and text fields that are empty or "ALL" leave that filter off. AirFlow
	/// and StaticPressure trigger the curve checks only when positive, and Tolerance is the
	/// percentage added above the curve's pressure.
	/// </summary>
	public class CriteriaSearch
	{
		public double AirFlow { get; set; }
		public double StaticPressure { get; set; }
		public int Tolerance { get; set; }
		public string TypeFans { get; set; }
		public int ImpellerMaterial { get; set; }
		public int ImpellerDiameter { get; set; }
		public int AirflowDirection { get; set; }
		public string OperatingVoltage { get; set; }
		public string Frequency { get; set; }
		public int ElectricalConnection { get; set; }
		public int NumberPoles { get; set; }
		public int TypeConnection { get; set; }
		public int FanVersion { get; set; }
		public string Compliance { get; set; }
	}

	/// <summary>
	/// One row per matching model, ordered by series and then by model list order; Name holds the
	/// model's ModelType.
	/// </summary>
	public class ResultSearch
	{
		public int Id { get; set; }
		public string Name { get; set; }
		public string Frequency { get; set; }
		public string Voltage { get; set; }
	}

}
