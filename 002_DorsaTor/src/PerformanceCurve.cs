/*
 * Represents a fan curve as a polynomial over an x range, samples it into GraphPoints and searches
 * the samples for an operating point. generateCurvePoints drives everything by evaluating
 * getPolynomialPointValue along the range. It either trims at the first negative value or, for a
 * given operating point, rescales the curve to the speed that passes through it. Both
 * operating-point searches sample through it and scan for the best-matching ratio.
 */
using DorsaTor.Enum;
using System;
using System.Collections.Generic;
using System.Linq;

namespace DorsaTor
{

    class PerformanceCurve
    {
        public int RPM { get; }
        /// <summary>
        /// Coefficients are ordered highest power first; the last entry is the constant term.
        /// </summary>
        public List<double> coefficients;
        private double densityCoefficient;

        public double MinimumValueX { get; }

        public double MaximumValueX { get; }

        public PerformanceCurveType CurveType { get; }

        /// <summary>
        /// Only the two aerodynamic types and the power curve are scaled by density; other types
        /// evaluate unscaled.
        /// </summary>
        private double DensityCoefficient
        {
            get
            {
                if (CurveType == PerformanceCurveType.AerodynamicCurve1 || CurveType == PerformanceCurveType.AerodynamicCurve2 || CurveType == PerformanceCurveType.PowerCurve)
                    return densityCoefficient;
                else
                    return 1;
            }
        }

        /// <summary>
        /// Caps each sampling walk at one million steps; nCycle is reset at the start of each walk.
        /// </summary>
        private int maxCycle = 1000000;
        private int nCycle = 0;

        public PerformanceCurve(List<double> coefficients, int rpm, double minimumValueX, double maximumValueX, PerformanceCurveType curveType, double densityCoefficient = 1)
        {
            this.densityCoefficient = densityCoefficient;
            this.coefficients = coefficients;
            this.RPM = rpm;
            // Integer division truncates the start to a multiple of 100, so 250.7 becomes 200.
            this.MinimumValueX = ((int)minimumValueX / 100) * 100;
            this.MaximumValueX = maximumValueX;
            this.CurveType = curveType;
        }

        /// <summary>
        /// Coefficients [2, 3, 5] at x = 2 give 2·4 + 3·2 + 5 = 19, which is then scaled by
        /// DensityCoefficient.
        /// </summary>
        public double getPolynomialPointValue(double x)
        {
            int polynomialOrder = coefficients.Count - 1;
            double y = 0;
            foreach (var coefficient in coefficients)
            {
                y += (coefficient * Math.Pow(x, polynomialOrder));
                polynomialOrder--;
            }
            return y * (DensityCoefficient);
        }

        private double getResistanceCurveCoefficient(double operatingPointAirflow, double operatingPointPressure)
        {
            // Finds k of the parabola p = k·q² through the point: q = 1000 and p = 250 give k =
            // 0.00025.
            double resistanceCurveCoef = (operatingPointPressure / (operatingPointAirflow * operatingPointAirflow));
            return resistanceCurveCoef;
        }

        /// <summary>
        /// The rescaling branch runs only when airFlow exceeds 1, staticpressure is positive and
        /// the curve type's name is "static_pressure"; otherwise the plain walk runs.
        /// </summary>
        public List<GraphPoint> generateCurvePoints(double step, double airFlow = 0, double staticpressure = 0)
        {
            List<GraphPoint> curvePoints = new List<GraphPoint>();
            double x = MinimumValueX;

            // Ajuste de curva
            if (airFlow > 1 && staticpressure > 0 && CurveType.ToString() == "static_pressure")
            {
                double n;
                double q = airFlow;
                double po = staticpressure;

                List<Double> list_x = new List<Double>();
                List<Double> list_y = new List<Double>();
                List<Double> list_y_curvaOriginal = new List<Double>();
                List<Double> list_y_reducida = new List<Double>();
                List<Double> list_y_presion = new List<Double>();

                double po_y_curvaOriginal;
                double temp = 0;

                double curvaResistencia_x = getResistanceCurveCoefficient(q, po);
                int j = 0;
                nCycle = 0;
                while (x < MaximumValueX + step)
                {
                    double xdegrees = x;
                    list_x.Add(xdegrees);
                    double ydegrees = getPolynomialPointValue(x);
                    list_y.Add(ydegrees);
                    j++;

                    x = x + step;

                    nCycle++;
                    if (nCycle > maxCycle)
                    {
                        break;
                    }
                }
                // Scans whole-number flows from q to the range end for where the base curve meets
                // the parabola within 0.3. Later matches overwrite earlier ones, so the highest
                // matching flow is kept.
                for (double c = q; c <= MaximumValueX; c++)
                {
                    double[] coef = coefficients.ToArray();

                    double y_curvaOriginal = getPolynomialPointValue(c);
                    list_y_curvaOriginal.Add(y_curvaOriginal);

                    double y_presion = curvaResistencia_x * (c * c);
                    list_y_presion.Add(y_presion);

                    if (Math.Abs(y_curvaOriginal - y_presion) <= 0.3)
                    { po_y_curvaOriginal = y_curvaOriginal; temp = c; }
                }   /* for estatica */

                double n_temp = temp;
                // Fan affinity laws: flow scales with speed and pressure with its square. A
                // meeting flow of 1250 with q = 1000 gives n = 0.8·RPM, so each x is multiplied by
                // 0.8 and each y by 0.64.
                n = (q / n_temp) * RPM;

                // x,y
                double[] arr_x = list_x.ToArray();
                double[] arr_y = list_y.ToArray();
                for (int i = 0; i < arr_x.Count(); i++)
                {
                    double xdegrees = arr_x[i] * (n / (double)RPM);
                    double ydegrees = arr_y[i] * (n / (double)RPM) * (n / (double)RPM);
                    curvePoints.Add(new GraphPoint(xdegrees, ydegrees));
                }

                return curvePoints;

            }
            else
            {
                // Usando según lógica

                nCycle = 0;
                while (x < MaximumValueX + step)
                {
                    double y = getPolynomialPointValue(x);
                    // Except for AerodynamicCurve2, the first negative value ends the curve: x
                    // steps back one unit until the value is non-negative, and that point closes
                    // the list.
                    if (CurveType != PerformanceCurveType.AerodynamicCurve2 && y < 0)
                    {
                        int iCount = 0;
                        while (y < 0)
                        {

                            x--;
                            y = getPolynomialPointValue(x);
                            iCount++;

                            if (iCount > maxCycle)
                            {
                                break;
                            }


                        }

                        curvePoints.Add(new GraphPoint(x, y));
                        break;

                    }
                    else if (x > MaximumValueX)
                    {
                        // Only the last pass can overshoot, and it becomes a point exactly at
                        // MaximumValueX, so a range of 0 to 1050 with step 100 ends with 900,
                        // 1000, 1050.
                        y = getPolynomialPointValue(MaximumValueX);
                        curvePoints.Add(new GraphPoint(MaximumValueX, y));
                        break;
                    }
                    else
                        curvePoints.Add(new GraphPoint(x, y));

                    x = x + step;

                    nCycle++;
                    if (nCycle > maxCycle)
                    {
                        break;
                    }

                }
            }


            return curvePoints;
        }

        public OperatingPoint getOperatingPoint(double constantRatio, double step)
        {
            // Samples at unit step and keeps the point whose x²/y is closest to constantRatio,
            // since x²/y is constant along y = kx². An infinite ratio makes every difference
            // infinite, so the second test keeps the largest x²/y instead.
            var curvePoints = generateCurvePoints(1);
            GraphPoint operatingPoint = new GraphPoint(curvePoints[0].X, curvePoints[0].Y);
            foreach (var point in curvePoints)
            {
                if (Math.Abs(constantRatio - (point.X * point.X) / point.Y) < Math.Abs(constantRatio - (operatingPoint.X * operatingPoint.X) / operatingPoint.Y))
                    operatingPoint = new GraphPoint(point.X, point.Y);
                else if (double.IsInfinity(constantRatio) && Math.Abs((point.X * point.X) / point.Y) > Math.Abs((operatingPoint.X * operatingPoint.X) / operatingPoint.Y))
                    operatingPoint = new GraphPoint(point.X, point.Y);
            }

            return new OperatingPoint(operatingPoint.X, operatingPoint.Y, RPM);
        }

        public OperatingPoint getOperatingPointCubic(double constantRatio, double step)
        {
            // Runs the same search with x³/y at the given step; only strictly closer points
            // replace the first sample.
            var curvePoints = generateCurvePoints(step);
            GraphPoint operatingPoint = new GraphPoint(curvePoints[0].X, curvePoints[0].Y);
            foreach (var point in curvePoints)
            {
                if (Math.Abs(constantRatio - (point.X * point.X * point.X) / point.Y) < Math.Abs(constantRatio - (operatingPoint.X * operatingPoint.X * operatingPoint.X) / operatingPoint.Y))
                    operatingPoint = new GraphPoint(point.X, point.Y);
            }

            return new OperatingPoint(operatingPoint.X, operatingPoint.Y, RPM);
        }
    }
}
