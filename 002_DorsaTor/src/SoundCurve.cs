using System;
using System.Collections.Generic;
using System.Linq;

namespace DorsaTor
{
	/// <summary>
	/// Gives one frequency band's level as the sum of coefficient * rpm^rpmExponent * x^exponent,
	/// plus offset. Here x is airflow or static pressure, depending on the spec.
	/// </summary>
	class SoundCurve
	{
		/// <summary>
		/// Gets the frequency of this sound curve.
		/// </summary>
		public int Frequency { get; }
		/// <summary>
		/// Gets the exponent type of this sound curve.
		/// </summary>
		public string ExponentType { get; }

		public float offset;

		private List<double> coefficients;
		private List<double> rpmExponents;
		private List<double> qvExponents;

		/// <summary>
		/// Initialize a new instance of the <see cref="SoundCurve"/> class.
		/// </summary>
		/// <param name="frequency">Frequency of this sound curve.</param>
		public SoundCurve(int frequency, List<double> coefficients, List<double> rpmExponents, List<double> qvExponents, string exponentType, float _offset)
		{
			Frequency = frequency;
			this.coefficients = coefficients;
			this.rpmExponents = rpmExponents;
			this.qvExponents = qvExponents;
			ExponentType = exponentType;
			offset = _offset;
		}

		public double calcTerces(double airflow, double rpm, double pressure)
		{
			return 0.0d;
		}

		public double getSoundPower(double airflowOrStaticPressure, double rpm)
		{
			double sum = 0;

			// The lists are paired by index, and each exponent list needs at least as many entries
			// as there are coefficients. One coefficient of 0.5 with exponents 1 and 0, at rpm 100
			// with offset 20, gives 70.
			for (int i = 0; i < coefficients.Count(); i++)
				sum += coefficients[i] * Math.Pow(rpm, rpmExponents[i]) * Math.Pow(airflowOrStaticPressure, qvExponents[i]);
			
			return(sum + offset);
		}
	}
}
