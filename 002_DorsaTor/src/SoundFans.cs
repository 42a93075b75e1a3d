/*
 * Turns per-frequency sound power specifications into SoundCurve objects and combines their levels
 * into totals, spectra and sound pressure estimates for a given airflow or static pressure and
 * rpm. The constructor builds the curve list once. Each public method evaluates the curves at the
 * operating point and adds levels on an energy basis, as 10·log10 of the summed 10^(L/10). Octave
 * results group the curves three at a time in list order, so they need the specifications to be
 * consecutive third-octave bands in a multiple of three, otherwise GetRange throws. Weighted
 * variants add a per-frequency value from getWeightingFunction, or subtract getCoefDB, before
 * summing.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace DorsaTor
{
	class SoundFans
	{
		/// <summary>
		/// One curve per specification that has a frequency, in specification order; index i here
		/// is the same index used in the weight and third-octave lists.
		/// </summary>
		List<SoundCurve> soundCurves;

		public SoundFans(List<Models.ModelSoundPower> soundSpecifications)
		{
			setDataSound(soundSpecifications);
		}

		/// <summary>
		/// Offset is read before the Frequency check, so a specification without an Offset throws
		/// InvalidOperationException even if it would be skipped; ExponentType is always passed on
		/// as empty.
		/// </summary>
		void setDataSound(List<Models.ModelSoundPower> soundSpecifications)
		{
			string ExponentType = "";
			float offset = 0;
			soundCurves = new List<SoundCurve>();

			foreach (var spec in soundSpecifications)
			{
				offset = (float)spec.Offset.Value;
				if (spec.Frequency != null)
				{
					List<double> coefficients = setListCoefficient(spec);
					List<double> rpmExponents = setListExponentsRPM(spec);
					List<double> qvExponents = new List<double>();
					// The description decides whether the first argument of getSoundPower is
					// paired with the airflow exponents or the static pressure exponents; any
					// other description leaves the list empty.
					if (spec.Description == "Lw,f - (rpm, qV)")
					{
						qvExponents = setListExponentsqV(spec);
					}
					else if(spec.Description == "Lw,f - (rpm, Ps)")
					{
						qvExponents = setListExponentsPs(spec);
					}

					SoundCurve soundCurve = new SoundCurve((int)spec.Frequency, coefficients, rpmExponents, qvExponents, ExponentType, offset);
					soundCurves.Add(soundCurve);
				}
			}
		}

		/// <summary>
		/// Non-null coefficients are taken in order 1 to 6. getSoundPower pairs this list by
		/// position with the rpm and airflow or pressure exponent lists, so all three need their
		/// nulls in the same slots to keep terms aligned.
		/// </summary>
		List<double> setListCoefficient(Models.ModelSoundPower curva)
		{
			List<double> coefficient = new List<double>();
			if (curva.Coefficient1 != null) coefficient.Add((double)curva.Coefficient1);
			if (curva.Coefficient2 != null) coefficient.Add((double)curva.Coefficient2);
			if (curva.Coefficient3 != null) coefficient.Add((double)curva.Coefficient3);
			if (curva.Coefficient4 != null) coefficient.Add((double)curva.Coefficient4);
			if (curva.Coefficient5 != null) coefficient.Add((double)curva.Coefficient5);
			if (curva.Coefficient6 != null) coefficient.Add((double)curva.Coefficient6);
			return coefficient;
		}
		List<double> setListExponentsRPM(Models.ModelSoundPower curva)
		{
			List<double> exponent = new List<double>();
			if (curva.ExponentRpm1 != null) exponent.Add((double)curva.ExponentRpm1);
			if (curva.ExponentRpm2 != null) exponent.Add((double)curva.ExponentRpm2);
			if (curva.ExponentRpm3 != null) exponent.Add((double)curva.ExponentRpm3);
			if (curva.ExponentRpm4 != null) exponent.Add((double)curva.ExponentRpm4);
			if (curva.ExponentRpm5 != null) exponent.Add((double)curva.ExponentRpm5);
			if (curva.ExponentRpm6 != null) exponent.Add((double)curva.ExponentRpm6);
			return exponent;
		}
		
		List<double> setListExponentsPs(Models.ModelSoundPower curva)
		{
			List<double> exponent = new List<double>();
			if (curva.ExponentPs1 != null) exponent.Add((double)curva.ExponentPs1);
			if (curva.ExponentPs2 != null) exponent.Add((double)curva.ExponentPs2);
			if (curva.ExponentPs3 != null) exponent.Add((double)curva.ExponentPs3);
			if (curva.ExponentPs4 != null) exponent.Add((double)curva.ExponentPs4);
			if (curva.ExponentPs5 != null) exponent.Add((double)curva.ExponentPs5);
			if (curva.ExponentPs6 != null) exponent.Add((double)curva.ExponentPs6);
			return exponent;
		}

		List<double> setListExponentsqV(Models.ModelSoundPower curva)
		{
			List<double> exponent = new List<double>();
			if (curva.ExponentqV1 != null) exponent.Add((double)curva.ExponentqV1);
			if (curva.ExponentqV2 != null) exponent.Add((double)curva.ExponentqV2);
			if (curva.ExponentqV3 != null) exponent.Add((double)curva.ExponentqV3);
			if (curva.ExponentqV4 != null) exponent.Add((double)curva.ExponentqV4);
			if (curva.ExponentqV5 != null) exponent.Add((double)curva.ExponentqV5);
			if (curva.ExponentqV6 != null) exponent.Add((double)curva.ExponentqV6);
			return exponent;
		}

		/// <summary>
		/// Returns an overall level: each third-octave band minus getCoefDB for its frequency,
		/// grouped into octaves, then summed. For example, three bands of 70 dB make an octave of
		/// about 74.8 dB, which is 70 + 10·log10 3.
		/// </summary>
		public double getTotalDB(double airflowOrStaticPressure, double rpm)
		{
			List<double> thirdOctaveA = new List<double>();

			//passa parametros de entrada para pegar o nivel de pot em um terço de oitava de cada frequencia
			var thirrdOctaveB = getThirdOctaveSoundPowerSpectrum(airflowOrStaticPressure, rpm);

			//passa nivel de pot de cada frequencia e confunde com o coeficiente A de sua frequencia 
			for (int i = 0; i < soundCurves.Count; i++)
			{
				// Subtracts the per-frequency attenuation from getCoefDB from each third-octave
				// level before the bands are grouped.
				thirrdOctaveB[i] = thirrdOctaveB[i] - getCoefDB(soundCurves[i].Frequency);
			}

			//criando uma lista a partir de outra lista em que a funçao thirdOctaveBandToOctaveBand soma os nivel de pot na frequencia
			for (int i = 0; i < soundCurves.Count(); i += 3) thirdOctaveA.Add(thirdOctaveBandToOctaveBand(thirrdOctaveB.GetRange(i, 3)));

			// Energy sum of the octave levels: two octaves of 74.8 dB each give
			// 10·log10(2·10^7.48), about 77.8 dB.
			double powerLevelSum = 0;
			foreach (var i in thirdOctaveA) powerLevelSum += Math.Pow(10, (i / 10));

			powerLevelSum = 10 * Math.Log10(powerLevelSum);

			return powerLevelSum;
		}

		/// <summary>
		/// Total gets the last point, which holds the overall A-weighted level. With no curves this
		/// returns null and leaves Total unchanged.
		/// </summary>
		public List<GraphPoint> getCumulativeOctaveSoundPowerLevelAWeighted(double airflowOrStaticPressure, double rpm, ref double Total)
		{
			// The curve list is set in the constructor, so null here arises only when there are no
			// curves.
			List<GraphPoint> graphPoints = getOctavePowerSpectrumGraphPoints(airflowOrStaticPressure, rpm);

			if (graphPoints == null) return null;

			// Total takes the Y of the appended final point, which is the cumulative octave level
			// rather than a band level.
			if (graphPoints.Count > 0)
				Total = graphPoints.LastOrDefault().Y;
			else
				Total = 0;

			return graphPoints;
		}
		
		/// <summary>
		/// Subtracts 20·log10(distance) and 11 and adds 10·log10(Q). At distance 1 and Q 1 the
		/// result is the power level minus 11; at distance 2 and Q 2 it is about 14.0 dB below the
		/// power level. A distance of 0 gives positive infinity.
		/// </summary>
		public double getSoundPressure(double airflowOrStaticPressure, double rpm, double distance, int Q)
		{
			return getCumulativeSoundPowerLevel(airflowOrStaticPressure, rpm) - 20 * Math.Log10(distance) - 11 + 10 * Math.Log10(Q);
		}
		
		/// <summary>
		/// Uses the weighted sum of the individual curves, which does not group bands, so unlike
		/// the octave methods it works with any number of curves.
		/// </summary>
		public double getSoundPressureAWeighted(double airflowOrStaticPressure, double rpm, double distance, int Q)
		{
			return getCumulativeSoundPowerLevelAWeighted(airflowOrStaticPressure, rpm) - 20 * Math.Log10(distance) - 11 + 10 * Math.Log10(Q);
		}

		private double getCumulativeSoundPowerLevelAWeighted(double airflowOrStaticPressure, double rpm)
		{
			List<double> Wt = getWeightingFunction();

			double sum = 0;
			for (int i = 0; i < soundCurves.Count(); i++)
				sum += Math.Pow(10, (soundCurves[i].getSoundPower(airflowOrStaticPressure, rpm) + Wt[i]) / 10);

			return 10 * Math.Log10(sum);
		}

		/// <summary>
		/// One dB weight per curve, in soundCurves order, from a rational expression in the curve's
		/// frequency plus a fixed 2; it is recomputed on every call.
		/// </summary>
		private List<double> getWeightingFunction()
		{
			List<double> Wt = new List<double>();

			foreach (var x in soundCurves)
			{
				double f = x.Frequency;

				double p1 = 148840000 * Math.Pow(f, 4);

				double p2 = ((f * f) + 20.6 * 20.6) * ((f * f) + 148840000) * Math.Sqrt(((f * f) + 11599.29) * ((f * f) + 737.9 * 737.9));

				Wt.Add(20 * Math.Log10(p1 / p2) + 2);
			}

			return Wt;
		}
		/// <summary>
		/// Unweighted energy sum of every curve; with no curves the sum is 0 and Log10 gives
		/// negative infinity.
		/// </summary>
		private double getCumulativeSoundPowerLevel(double airflowOrStaticPressure, double rpm)
		{
			double sum = 0;
			foreach (var x in soundCurves)
				sum += Math.Pow(10, x.getSoundPower(airflowOrStaticPressure, rpm) / 10);

			return 10 * Math.Log10(sum);
		}

		/// <summary>
		/// Each octave point is plotted at the frequency of the middle curve in its group of three,
		/// so bands 100, 125 and 160 plot at 125.
		/// </summary>
		private List<GraphPoint> getOctavePowerSpectrumGraphPoints(double airflowOrStaticPressure, double rpm)
		{
			List<GraphPoint> gpList = new List<GraphPoint>();
			List<double> octaveSoundPowerSpectrum = getOctaveSoundPowerSpectrum(airflowOrStaticPressure, rpm);

			// An empty spectrum happens only with no curves, and callers treat the null as that
			// case.
			if (octaveSoundPowerSpectrum.Count() == 0) return null;

			for (int i = 0; i < octaveSoundPowerSpectrum.Count(); i++)
				gpList.Add(new GraphPoint(soundCurves[(i * 3) + 1].Frequency, octaveSoundPowerSpectrum[i]));

			double value = getCumulativeOctaveSoundPowerLevel(airflowOrStaticPressure, rpm);
			// Extra point at twice the last octave frequency (4000 becomes 8000) that carries the
			// overall level rather than a band level.
			gpList.Add(new GraphPoint(gpList.Last().X * 2, value));

			return (gpList);
		}

		/// <summary>
		/// Adds the weights in place on a freshly built list, then groups by GetRange(i, 3), which
		/// throws ArgumentException when the curve count is not a multiple of 3.
		/// </summary>
		private List<double> getOctaveSoundPowerSpectrum(double airflowOrStaticPressure, double rpm)
		{
			List<double> thirdOctaveSoundPowerSpectrum = getThirdOctaveSoundPowerSpectrum(airflowOrStaticPressure, rpm);
			List<double> octaveSoundPowerSpectrum = new List<double>();
			List<double> Wt = getWeightingFunction();

			// Each third-octave level is A-weighted before the bands are grouped.
			for (int i = 0; i < soundCurves.Count(); i++) thirdOctaveSoundPowerSpectrum[i] += Wt[i];

			//slice por 3
			//lista de 3 thirdOctaveBandToOctaveBand
			for (int i = 0; i < soundCurves.Count(); i += 3) octaveSoundPowerSpectrum.Add(thirdOctaveBandToOctaveBand(thirdOctaveSoundPowerSpectrum.GetRange(i, 3)));
			//soma os 3 clamps para ficar com o resultdao esperado

			return (octaveSoundPowerSpectrum);
		}

		/// <summary>
		/// Recomputes the same weighted octave spectrum that the graph points are built from, so
		/// this is the energy sum of the plotted band values.
		/// </summary>
		private double getCumulativeOctaveSoundPowerLevel(double airflowOrStaticPressure, double rpm)
		{
			double sum = 0;
			var octaveSpectrum = getOctaveSoundPowerSpectrum(airflowOrStaticPressure, rpm);

			foreach (var x in octaveSpectrum)
				sum += Math.Pow(10, x / 10);

			return 10 * Math.Log10(sum);
		}

		/// <summary>
		/// One level per curve at the operating point, in soundCurves order; callers change entries
		/// of the returned list in place.
		/// </summary>
		private List<double> getThirdOctaveSoundPowerSpectrum(double airflowOrStaticPressure, double rpm)
		{
			List<double> thirdOctaveBands = new List<double>();

			//saida curva sonora 

			foreach (var sc in soundCurves) thirdOctaveBands.Add(sc.getSoundPower(airflowOrStaticPressure, rpm));

			return (thirdOctaveBands);
		}

		/// <summary>
		/// Only the first three entries are read; 70, 70 and 70 give about 74.8.
		/// </summary>
		private double thirdOctaveBandToOctaveBand(List<double> thirdOctave)
		{
			return (10 * Math.Log10(Math.Pow(10, thirdOctave[0] / 10) + Math.Pow(10, thirdOctave[1] / 10) + Math.Pow(10, thirdOctave[2] / 10)));
		}
		/// <summary>
		/// Exact match on the frequency; a value not listed, such as 1100, returns 0 and leaves
		/// that band unchanged in getTotalDB.
		/// </summary>
		double getCoefDB(double Freq)
		{
			if (Freq == 50) return (30.3);
			if (Freq == 63) return (26.2);
			if (Freq == 80) return (22.4);
			if (Freq == 100) return (19.1);
			if (Freq == 125) return (16.2);
			if (Freq == 160) return (13.2);
			if (Freq == 200) return (10.8);
			if (Freq == 250) return (8.7);
			if (Freq == 315) return (6.6);
			if (Freq == 400) return (4.8);
			if (Freq == 500) return (3.2);
			if (Freq == 630) return (1.9);
			if (Freq == 800) return (0.8);
			if (Freq == 1000) return (0.0);
			if (Freq == 1250) return (-0.6);
			if (Freq == 1600) return (-1.0);
			if (Freq == 2000) return (-1.2);
			if (Freq == 2500) return (-1.3);
			if (Freq == 3150) return (-1.2);
			if (Freq == 4000) return (-1.0);
			if (Freq == 5000) return (-0.6);
			if (Freq == 6300) return (0.1);
			if (Freq == 8000) return (1.1);
			if (Freq == 10000) return (2.5);


			return 0.0;
		}

	}
}
