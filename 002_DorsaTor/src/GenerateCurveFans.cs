/*
 * Renders a fan's selection charts as bitmap files and returns their file names in the order they
 * were written. getGraphPoints loads the aerodynamic rows for one fan model and runs the fan
 * calculation. It then draws the static and total pressure charts through createDiagramPressure,
 * which scales the plotted fan curve so that its crossing with the system parabola lands on the
 * requested operating point. The chosen pressure lines are reused as the base of the power,
 * current, specific fan power and efficiency charts, and optional inlet and outlet sound spectra
 * follow. Fields carry state between the steps, so getGraphPoints must set the density and load
 * AerodynamicData before any helper reads them.
 */
using DorsaTor.Enum;
using System;
using System.Collections.Generic;
using System.Drawing;
using DorsaTor.Models;
using System.Windows.Forms.DataVisualization.Charting;
using System.Linq;

namespace DorsaTor
{
    public class GenerateCurveFans : IGenerateCurveFans
    {
        /// <summary>
        /// Point counter for getResistanceCurvePoints; that method resets it at the start of each
        /// call.
        /// </summary>
        private int nCycle = 0;
        /// <summary>
        /// Iteration cap shared by the crossing search in GetCrossPoint and the resistance curve
        /// walk.
        /// </summary>
        private const int maxCycle = 1000;
        /// <summary>
        /// Flow spacing used to sample fan curves and the resistance curve. GetCrossPoint declares
        /// its own local step of 100, which hides this value there.
        /// </summary>
        private const double step = 250;

        /// <summary>
        /// Rows for the fan model currently being charted. setData fills it, and
        /// getMaximumStaticPressure and every chart step in getGraphPoints read it.
        /// </summary>
        private List<ModelAerodynamicData> AerodynamicData;

        /// <summary>
        /// Requested air density, written by getGraphPoints and read by DensityCoefficient; until
        /// then it is 1.
        /// </summary>
        private double _densityCoefficient = 1;
        /// <summary>
        /// Prefix joined directly to each image file name, so it must end with a directory
        /// separator for the files to land inside that folder.
        /// </summary>
        private string _PathPicture = "";
        private string _PathData = "";

        /// <summary>
        /// Colors for the nominal curves, picked by curve index modulo 3; getGraphPoints later
        /// recolors every nominal line in the chosen set with the first entry.
        /// </summary>
        private Color[] PRIMARY_COLORS = new Color[]{ Color.FromArgb(0, 40, 120), Color.FromArgb(37, 87, 137) , Color.FromArgb(138, 161, 193) };

        private Color SECONDARY_COLOR = Color.FromArgb(181, 190, 0);

        private Color RESISTANCE_CURVE_COLOR = Color.FromArgb(138, 161, 193);

        /// <summary>
        /// Used only as a loader: its get method reads every row from the data path on each call.
        /// </summary>
        private ModelAerodynamicData TableAerodynamicData = new ModelAerodynamicData();
        public GenerateCurveFans(string PathData, string PathPicture)
        {

            _PathPicture = PathPicture;
            _PathData = PathData;
        }

        /// <summary>
        /// Reloads all rows from the data path and keeps those whose Fk_Model equals IdFans. This
        /// runs on every getGraphPoints call, so data changes on disk are picked up per request.
        /// </summary>
        private void setData(int IdFans, double rpm)
        {
            AerodynamicData = TableAerodynamicData.get(_PathData).Where(x => x.Fk_Model == IdFans).ToList();
        }

        /// <summary>
        /// Method that generates the operating curve images for the given set of parameters
        /// and returns the names of the saved image files.
        /// </summary>
        public List<String> getGraphPoints(CriteriaCalculation criteria)
        {
            List<String> ImgName = new List<string>();
            String timestamp = DateTime.Now.ToString("yyyyMMddHHmmssfff");

            // Must come before any DensityCoefficient call, because every curve built below scales
            // by the ratio derived from this density.
            this._densityCoefficient = criteria.Density;

            double AirFlow = criteria.AirFlow;
            double RequestPressure = criteria.RequestPressure;

            CalculationFans cFans = new CalculationFans(_PathData);
            // The result provides rotation speed, static and total pressure, voltage, power
            // factor, ElectCoef, input power and the sound spectra used by the charts below.
            ResultFan resultFans = cFans.CalculateFan(criteria);

            setData(criteria.IdFans, resultFans.CalculationData.RotationSpeed);

            List<LinesGraph> lstLikeGraphLine = new List<LinesGraph>();

            List<List<GraphPoint>> lstLikeGraphPoints = new List<List<GraphPoint>>();
            List<List<GraphPoint>> lstLikeGraphPoints2 = new List<List<GraphPoint>>();
            List<PerformanceCurve> curves = new List<PerformanceCurve>();

            // Rows named AerodynamicCurve1, sorted by descending rpm and then by descending MaxX.
            // This order sets the order of the chart lines and the color each nominal curve gets.
            // It also decides which curve GetCrossPoint picks when two curves share the largest
            // MaximumValueX.
            List<ModelAerodynamicData> LstModelAero = AerodynamicData.FindAll(x => x.Name == getStringOptionCurve(PerformanceCurveType.AerodynamicCurve1)).OrderBy(x => -x.Rpm).ThenBy(x => -x.MaxX).ToList();

            // Each call saves its own image and appends its name to ImgName. Two names are added
            // here, for example 7_<timestamp>_01_StaticPressure.bmp and
            // 7_<timestamp>_01_TotalPressure.bmp.
            List<LinesGraph> linesGraph = createDiagramPressure(criteria.IdFans, criteria.AirFlow, resultFans.CalculationData.StaticPressure, "Static Pressure", timestamp, LstModelAero, ImgName);
            List<LinesGraph> linesGraph2 = createDiagramPressure(criteria.IdFans, criteria.AirFlow, resultFans.CalculationData.TotalPressure, "Total Pressure", timestamp, LstModelAero, ImgName);

            // Only the line set matching the requested pressure type is carried into the later
            // charts. It holds the operating lines, then the nominal lines, then an optional
            // resistance line.
            if (criteria.TotalPressure)
                lstLikeGraphLine.AddRange(linesGraph2);
            else
                lstLikeGraphLine.AddRange(linesGraph);

            foreach (ModelAerodynamicData curva in LstModelAero)
            {
                // Rpm, MinX and MaxX are read with .Value, so any matching row with a null in one
                // of them throws InvalidOperationException.
                curves.Add(new PerformanceCurve(setListCoefficient(curva), curva.Rpm.Value, (double)curva.MinX.Value, (double)curva.MaxX.Value, PerformanceCurveType.AerodynamicCurve1, DensityCoefficient(curva.Name)));
            }

            foreach (PerformanceCurve curve in curves)
                lstLikeGraphPoints.Add(curve.generateCurvePoints(step, AirFlow, RequestPressure));

            // The crossing is found against RequestPressure, not the calculated static pressure.
            // xRatio maps it back to the requested airflow for the power curves below.
            xy xyCrossPoint = GetCrossPoint(curves, AirFlow, RequestPressure);
            double xRatio = AirFlow / xyCrossPoint.x;
            double yRatio = RequestPressure / xyCrossPoint.y;
            
            for (int i = 0; i < lstLikeGraphLine.Count; i++)
            {
                // The pressure images are already saved, so this restyling only affects the later
                // charts that reuse these line objects.
                if (lstLikeGraphLine[i].Name == "Nominal Curve")
                {
                    lstLikeGraphLine[i].Color = PRIMARY_COLORS[0];
                    lstLikeGraphLine[i].DashStyle = ChartDashStyle.Dash;
                }
            }

            //POWER CURVE

            lstLikeGraphPoints2 = new List<List<GraphPoint>>();
            List<LinesGraph> lstLikeGraphLine2 = new List<LinesGraph>();
            lstLikeGraphLine2.AddRange(lstLikeGraphLine);

            curves = new List<PerformanceCurve>();

            // Power curve rows follow the same sort and the same .Value requirements as the
            // aerodynamic rows above.
            LstModelAero = AerodynamicData.FindAll(x => x.Name == getStringOptionCurve(PerformanceCurveType.PowerCurve)).OrderBy(x => -x.Rpm).ThenBy(x => -x.MaxX).ToList();

            foreach (ModelAerodynamicData curva in LstModelAero)
            {
                curves.Add(new PerformanceCurve(setListCoefficient(curva), curva.Rpm.Value, (double)curva.MinX.Value, (double)curva.MaxX.Value, PerformanceCurveType.PowerCurve, DensityCoefficient(curva.Name)));
            }

            PerformanceCurve maxRpmCurve = curves.Find(x => x.RPM == curves.Max(x1 => x1.RPM));
            double val = maxRpmCurve.getPolynomialPointValue(xyCrossPoint.x);
            // Scales power by the cube of the flow ratio, in line with the fan affinity laws. For
            // example, a requested 2200 m³/h against a crossing at 2000 m³/h gives 1.1³ = 1.331.
            double ratio = Math.Pow(AirFlow / xyCrossPoint.x, 3);

            // Power curves are sampled up to the unscaled crossing flow; xRatio then stretches
            // their x values onto the requested airflow.
            foreach (PerformanceCurve curve in curves)
                lstLikeGraphPoints2.Add(curve.generateCurvePoints(step, xyCrossPoint.x, RequestPressure));

            // Each power line goes after all the pressure lines, so index lstLikeGraphLine.Count
            // marks where the power lines start.
            for (int i = 0; i < lstLikeGraphPoints2.Count; i++)
            {
                LinesGraph graph = new LinesGraph();
                graph.Color = SECONDARY_COLOR;
                graph.Name = "Input power";
                graph.AxisSecondary = true;
                graph.DashStyle = ChartDashStyle.Solid;
                graph.Points = new List<xy>();
                foreach (GraphPoint point in lstLikeGraphPoints2[i])
                {
                    xy xy = new xy();
                    xy.x = point.X * xRatio;
                    xy.y = point.Y * ratio;
                    // y_Orig keeps the power in watts, so the current and specific fan power
                    // charts can recompute from it after y is overwritten.
                    xy.y_Orig = xy.y;
                    graph.Points.Add(xy);
                }
                lstLikeGraphLine2.Add(graph);
            }

            GraphFans graph_pw = new GraphFans(lstLikeGraphLine2, AirFlow, RequestPressure);
            // Saved as the third image, _03_InputPower; these objects are reused and rewritten
            // next.
            Bitmap bmp = graph_pw.getChartImage("Input power", "Airflow [m³/h]", "Static Pressure [Pa]", "Input power [W]", 900, 600);
            string imgNamePw = criteria.IdFans.ToString() + "_" + timestamp + "_03_InputPower.bmp";
            bmp.Save(_PathPicture + imgNamePw);
            bmp.Dispose();
            ImgName.Add(imgNamePw);

            List<LinesGraph> linesGraph3 = new List<LinesGraph>();
            linesGraph3.AddRange(lstLikeGraphLine2);
            // linesGraph3 holds the same LinesGraph objects as lstLikeGraphLine2. Renaming and
            // rewriting the power lines therefore changes the power chart's lines, so the power image
            // must already be saved. Every power line, added after the pressure lines, is
            // converted.
            for (int k = lstLikeGraphLine.Count; k < linesGraph3.Count; k++)
            {
                linesGraph3[k].Name = "Input Current";
                foreach (xy point in linesGraph3[k].Points)
                {
                    // Current is power divided by voltage times power factor, then multiplied by
                    // ElectCoef. For example, 1000 W at 400 V and cos φ 0.9 with ElectCoef 1 gives
                    // about 2.78 A.
                    point.y = point.y_Orig / (resultFans.CalculationData.Voltage * resultFans.CalculationData.OperatingCosPhi) * resultFans.CalculationData.ElectCoef;
                }
            }

            GraphFans graph_ic = new GraphFans(linesGraph3, AirFlow, RequestPressure);

            Bitmap img_ic = graph_ic.getChartImage("Input Current", "Airflow [m³/h]", "Static Pressure [Pa]", "Input Current [A]", 900, 600);
            string imgNameIc = criteria.IdFans.ToString() + "_" + timestamp + "_04_InputCurrent.bmp";
            img_ic.Save(_PathPicture + imgNameIc);
            img_ic.Dispose();
            ImgName.Add(imgNameIc);

            //SFP Graph
            List<LinesGraph> linesGraph4 = new List<LinesGraph>();
            linesGraph4.AddRange(lstLikeGraphLine2);
            // The same objects are renamed again here, so the current image must already be saved.
            for (int k = lstLikeGraphLine.Count; k < linesGraph4.Count; k++)
            {
                // After this loop the shared power lines hold specific fan power values, and
                // nothing later reads lstLikeGraphLine2.
                linesGraph4[k].Name = "Specific fan power";
                foreach (xy point in linesGraph4[k].Points)
                {
                    // Divides watts by flow converted to m³/s and then by 1000. For example, 1000
                    // W at 3600 m³/h (1 m³/s) gives 1.
                    point.y = point.y_Orig / (point.x / 3600) / 1000;
                }
            }

            GraphFans graph_sfp = new GraphFans(linesGraph4, AirFlow, RequestPressure);

            Bitmap img_sfp = graph_sfp.getChartImage("Specific fan power", "Airflow [m³/h]", "Static Pressure [Pa]", "SFP [W/m³/ h]", 900, 600);
            string imgNameSfp = criteria.IdFans.ToString() + "_" + timestamp + "_05_InputSpecificFanPower.bmp";
            img_sfp.Save(_PathPicture + imgNameSfp);
            img_sfp.Dispose();
            ImgName.Add(imgNameSfp);

            // Overall Static Efficiency CHART

            List<LinesGraph> linesGraph5 = new List<LinesGraph>();
            // The list starts with the same pressure line objects, so index i refers to the same
            // line in both lists. The efficiency line is added only to this list, not to
            // lstLikeGraphLine.
            linesGraph5.AddRange(lstLikeGraphLine);

            for (int i = 0; i < lstLikeGraphLine.Count; i++)
            {

                // Only operating lines carry y_Orig, the scaled pressure, so only they feed the
                // efficiency lines.
                if (lstLikeGraphLine[i].Name == "Operating Curve")   
                {
                    LinesGraph graph = new LinesGraph();
                    graph.Color = SECONDARY_COLOR;
                    graph.Name = "Overall Static Efficiency";
                    graph.AxisSecondary = true;
                    graph.DashStyle = ChartDashStyle.Solid;
                    graph.Points = new List<xy>();

                    foreach (xy point in linesGraph5[i].Points)
                    {
                        xy xy = new xy();
                        xy.x = point.x;
                        // Air power (pressure times flow in m³/s) over input power, as a fraction.
                        // For example, 500 Pa at 3600 m³/h with 1000 W input gives 0.5.
                        xy.y = (point.y_Orig * (point.x/3600.0)) / resultFans.CalculationData.InputPower;
                        graph.Points.Add(xy);
                    }
                    linesGraph5.Add(graph);
                }
            }

            GraphFans graph_ose = new GraphFans(linesGraph5, AirFlow, RequestPressure);
            Bitmap img_ose = graph_ose.getChartImage("Overall Static Efficiency", "Airflow [m³/h]", "Static Pressure [Pa]", "Overall Static Efficiency", 900, 600);
            string imgName_ose = criteria.IdFans.ToString() + "_" + timestamp + "_06_OverallStaticEfficiency.bmp";
            img_ose.Save(_PathPicture + imgName_ose);
            img_ose.Dispose();
            ImgName.Add(imgName_ose);

            // Static Efficiency CHART

            List<LinesGraph> linesGraph6 = new List<LinesGraph>();
            linesGraph6.AddRange(lstLikeGraphLine);

            for (int i = 0; i < lstLikeGraphLine.Count; i++)
            {

                if (lstLikeGraphLine[i].Name == "Operating Curve")
                {
                    LinesGraph graph = new LinesGraph();
                    graph.Color = SECONDARY_COLOR;
                    graph.Name = "Static Efficiency";
                    graph.AxisSecondary = true;
                    graph.DashStyle = ChartDashStyle.Solid;
                    graph.Points = new List<xy>();

                    foreach (xy point in linesGraph6[i].Points)
                    {
                        xy xy = new xy();
                        xy.x = point.x;
                        // Same as the overall efficiency but times 100, so 500 Pa at 1 m³/s with
                        // 1000 W input gives 50.
                        xy.y = (point.y_Orig * (point.x / 3600.0)) / resultFans.CalculationData.InputPower * 100;
                        graph.Points.Add(xy);
                    }
                    linesGraph6.Add(graph);
                }
            }

            GraphFans graph_se = new GraphFans(linesGraph6, AirFlow, RequestPressure);
            Bitmap img_se = graph_se.getChartImage("Static Efficiency", "Airflow [m³/h]", "Static Pressure [Pa]", "Static Efficiency [%]", 900, 600);
            string imgName_se = criteria.IdFans.ToString() + "_" + timestamp + "_07_StaticEfficiency.bmp";
            img_se.Save(_PathPicture + imgName_se);
            img_se.Dispose();
            ImgName.Add(imgName_se);

            //TOTAL PRESSURE CURVE

            lstLikeGraphPoints2 = new List<List<GraphPoint>>();
            List<LinesGraph> lstLikeGraphLine3 = new List<LinesGraph>();
            lstLikeGraphLine3.AddRange(lstLikeGraphLine);

            curves = new List<PerformanceCurve>();

            // AerodynamicCurve2 rows supply the pressure added to static pressure for total
            // efficiency.
            LstModelAero = AerodynamicData.FindAll(x => x.Name == getStringOptionCurve(PerformanceCurveType.AerodynamicCurve2)).OrderBy(x => -x.Rpm).ThenBy(x => -x.MaxX).ToList();

            foreach (ModelAerodynamicData curva in LstModelAero)
            {
                curves.Add(new PerformanceCurve(setListCoefficient(curva), curva.Rpm.Value, (double)curva.MinX.Value, (double)curva.MaxX.Value, PerformanceCurveType.AerodynamicCurve2, DensityCoefficient(curva.Name)));
            }

            // Only the highest-rpm curve is used; if several share that rpm, Find returns the
            // first in the sorted order.
            PerformanceCurve maxRpmCurve3 = curves.Find(x => x.RPM == curves.Max(x1 => x1.RPM));

            for (int i = 0; i < lstLikeGraphLine.Count; i++)
            {
                if (lstLikeGraphLine[i].Name == "Operating Curve")
                {
                    LinesGraph graph = new LinesGraph();
                    graph.Color = SECONDARY_COLOR;
                    graph.Name = "Total Efficiency";
                    graph.AxisSecondary = true;
                    graph.DashStyle = ChartDashStyle.Solid;
                    graph.Points = new List<xy>();

                    foreach (xy point in lstLikeGraphLine3[i].Points)
                    {
                        xy xy = new xy();
                        xy.x = point.x;
                        // Adds the AerodynamicCurve2 value at the same flow to the static pressure
                        // before dividing. For example, (500 + 50) Pa at 1 m³/s with 1000 W input
                        // gives 55.
                        xy.y = ((point.y_Orig + maxRpmCurve3.getPolynomialPointValue(point.x)) * (point.x / 3600.0)) / resultFans.CalculationData.InputPower * 100;
                        graph.Points.Add(xy);
                    }
                    lstLikeGraphLine3.Add(graph);
                }
            }

            GraphFans graph_te = new GraphFans(lstLikeGraphLine3, AirFlow, RequestPressure);
            Bitmap img_te = graph_te.getChartImage("Total Efficiency", "Airflow [m³/h]", "Static Pressure [Pa]", "Total Efficiency [%]", 900, 600);
            string imgName_te = criteria.IdFans.ToString() + "_" + timestamp + "_08_TotalEfficiency.bmp";
            img_te.Save(_PathPicture + imgName_te);
            img_te.Dispose();
            ImgName.Add(imgName_te);


            //generate graphs Inlet and Outlet
            GraphFans graphFans = new GraphFans(null, AirFlow, RequestPressure);

            // Spectrum images are written only when the calculation produced them, so the returned
            // list holds eight or ten names, or nine when only one spectrum exists.
            if (resultFans.CalculationData.WeightedSpectrumInlet != null) 
            {
                Bitmap Inlet = graphFans.getOctavePowerSpectrumGraph(resultFans.CalculationData.WeightedSpectrumInlet, "Weighted octave sound power spectrum Inlet");
                string imgInlet = criteria.IdFans.ToString() + "_" + timestamp + "_09_WeightedSpectrumInlet.bmp";
                Inlet.Save(_PathPicture + imgInlet);
                Inlet.Dispose();
                ImgName.Add(imgInlet);
            }

            if (resultFans.CalculationData.WeightedSpectrumOutlet != null) 
            {
                Bitmap Outlet = graphFans.getOctavePowerSpectrumGraph(resultFans.CalculationData.WeightedSpectrumOutlet, "Weighted octave sound power spectrum Outlet");
                string imgOutlet = criteria.IdFans.ToString() + "_" + timestamp + "_10_WeightedSpectrumOutlet.bmp";
                Outlet.Save(_PathPicture + imgOutlet);
                Outlet.Dispose();
                ImgName.Add(imgOutlet);
            }

            // Names come back in save order: both pressure charts, then power, current, specific
            // fan power, three efficiency charts, then any spectra.
            return ImgName;
        }

        /// <summary>
        /// Draws one pressure chart, saves it, and returns its lines so the caller can reuse them.
        /// Every row is built as AerodynamicCurve1, even when the chart is titled total pressure.
        /// </summary>
        private List<LinesGraph> createDiagramPressure(int IdFans, double airFlow, double pressure, string Title, string timestamp, List<ModelAerodynamicData> curve, List<String> result)
        {
            List<LinesGraph> linesGraph = new List<LinesGraph>();
            List<PerformanceCurve> curves = new List<PerformanceCurve>();
            List<List<GraphPoint>> lstLikeGraphPoints = new List<List<GraphPoint>>();


            foreach (ModelAerodynamicData curva in curve)
            {
                curves.Add(new PerformanceCurve(setListCoefficient(curva), curva.Rpm.Value, (double)curva.MinX.Value, (double)curva.MaxX.Value, PerformanceCurveType.AerodynamicCurve1, DensityCoefficient(curva.Name)));
            }

            foreach (PerformanceCurve curve1 in curves)
                lstLikeGraphPoints.Add(curve1.generateCurvePoints(step, airFlow, pressure));

            // The crossing with the parabola through (airFlow, pressure) anchors the scaling
            // below.
            xy xyCrossPoint = GetCrossPoint(curves, airFlow, pressure);

            // These ratios move the crossing onto the requested point. For example, a crossing at
            // (2000, 400) and a request of (2200, 440) give 1.1 on both axes, so the crossing
            // plots at (2200, 440).
            double xRatio = airFlow / xyCrossPoint.x;
            double yRatio = pressure / xyCrossPoint.y;

            for (int i = 0; i < lstLikeGraphPoints.Count; i++)
            {
                LinesGraph graph = new LinesGraph();
                graph.Color = SECONDARY_COLOR;
                graph.Name = "Operating Curve";
                graph.AxisSecondary = false;
                graph.DashStyle = ChartDashStyle.Solid;
                graph.Points = new List<xy>();

                foreach (GraphPoint point in lstLikeGraphPoints[i])
                {
                    xy xy = new xy();
                    xy.x = point.X * xRatio;
                    xy.y = point.Y * yRatio;
                    xy.y_Orig = xy.y;
                    graph.Points.Add(xy);
                }
                linesGraph.Add(graph);
            }

            // Nominal lines are the same sampled points unscaled, with color cycling through the
            // three primary colors by curve index.
            for (int i = 0; i < lstLikeGraphPoints.Count; i++)
            {
                LinesGraph graph = new LinesGraph();
                graph.Color = PRIMARY_COLORS[(i % PRIMARY_COLORS.Count())];
                graph.Name = "Nominal Curve";
                graph.AxisSecondary = false;
                graph.DashStyle = ChartDashStyle.Solid;
                graph.Points = new List<xy>();

                foreach (GraphPoint point in lstLikeGraphPoints[i])
                {
                    xy xy = new xy();
                    xy.x = point.X;
                    xy.y = point.Y;
                    graph.Points.Add(xy);
                }
                linesGraph.Add(graph);
            }

            // The resistance curve spans flows up to the largest maximum flow of any curve in this
            // set.
            double maximumAirflow = curves.Max(x => x.MaximumValueX);
            List<GraphPoint> lstResistanceCurvePoint = getResistanceCurvePoints(0, maximumAirflow, airFlow, pressure, step);

            // With no points, the chart simply has no resistance line.
            if (lstResistanceCurvePoint.Count > 0)
            {
                LinesGraph graph = new LinesGraph();
                graph.Color = RESISTANCE_CURVE_COLOR;
                graph.Name = "Resistance Curve";
                graph.AxisSecondary = false;
                graph.DashStyle = ChartDashStyle.Solid;
                graph.Points = new List<xy>();

                foreach (GraphPoint point in lstResistanceCurvePoint)
                {
                    xy xy = new xy();
                    xy.x = point.X;
                    xy.y = point.Y;
                    graph.Points.Add(xy);
                }

                linesGraph.Add(graph);
            }

            GraphFans graph_sp = new GraphFans(linesGraph, airFlow, pressure);
            // The same title text feeds the primary and secondary axis labels.
            Bitmap bmp = graph_sp.getChartImage(Title, "Airflow [m³/h]", Title + " [Pa]", Title + "[Pa]", 900, 600);

            string imgNameSp = IdFans.ToString() + "_" + timestamp + "_01_" + Title.Replace(" ", "") + ".bmp";
            bmp.Save(_PathPicture + imgNameSp);
            bmp.Dispose();
            result.Add(imgNameSp);

            return linesGraph;
        }

        /// <summary>
        /// Finds where the fan curve with the largest maximum flow meets the parabola through the
        /// requested point, starting the search at that curve's minimum flow.
        /// </summary>
        private xy GetCrossPoint(List<PerformanceCurve> curves, double AirFlow, double StaticPressure)
        {
            double step = 100.0;

            // Parabola through the operating point. For example, 400 Pa at 2000 m³/h gives 1e-4,
            // so 1000 m³/h maps to 100 Pa.
            double parabolaCoefficient = StaticPressure / Math.Pow(AirFlow, 2);
            xy retVal = new xy();

            PerformanceCurve curveMinX = curves.Find(xmin => xmin.MaximumValueX == curves.Max(xmax => xmax.MaximumValueX));
            
            double de = curveMinX.MinimumValueX;
            double per = curveMinX.MaximumValueX;
            
            bool isOperatingPointInCurve = false;

            int Count = 0;
            double analysingFlow = de;

            int result = 0;

            // This walk brackets the point where the fan polynomial meets the parabola parabolaCoefficient·q².
            // While result is 0 it moves toward larger flow. Each time the fan and parabola swap
            // which is higher, the step halves and the direction flips, which narrows in on the
            // crossing in the manner of a bisection. It stops after maxCycle passes; if the 0.1%
            // match is never reached, retVal is never assigned.
            while (!isOperatingPointInCurve && Count++ < maxCycle)
            {
                // Computes the Static Pressure at point analysingFlow
                double sum = 0.0;
                // Coefficients are stored highest power first, so with three coefficients the sum
                // is c1·q² + c2·q + c3.
                int i = curveMinX.coefficients.Count - 1;
                foreach (double coefficient in curveMinX.coefficients)
                {
                    sum += (coefficient * Math.Pow(analysingFlow, i));
                    i--;
                }

                // The density correction is applied to the fan pressure here because this loop
                // evaluates the polynomial itself.
                sum *= DensityCoefficient("AerodynamicCurve1");

                double parabolaPressure = parabolaCoefficient * Math.Pow(analysingFlow, 2);

                // Accepts a flow where fan and parabola pressures differ by less than 0.1%; for
                // example, 400.3 Pa against 400 Pa passes.
                isOperatingPointInCurve = Math.Abs(1 - (sum / parabolaPressure)) < 0.001f;

                if (isOperatingPointInCurve)
                {
                    retVal.y = sum;
                    retVal.x = analysingFlow;
                }
                else
                {
                    // result 0 means searching toward higher flow. For example, if the fan is
                    // above the parabola at 1000 and below it at 1100, the step drops to 50 and
                    // the search moves back to 1050.
                    if (parabolaPressure > sum && result == 0)
                    {
                        step /= 2.0;
                        result = 1;
                    }
                    else if (sum > parabolaPressure && result == 1)
                    {
                        step /= 2.0;
                        result = 0;
                    }
                    if (result == 0)
                        analysingFlow += step;
                    else
                        analysingFlow -= step;
                }
            }

            return retVal;
        }

        /// <summary>
        /// Resistence Curve generator
        /// </summary>
        private List<GraphPoint> getResistanceCurvePoints(double minimumAirflow, double maximumAirflow, double operatingPointAirflow, double operatingPointPressure, double step)  
        {
            // Uses the same parabola form as GetCrossPoint: pressure equals coefficient times flow
            // squared.
            double coefficient = getResistanceCurveCoefficient(operatingPointAirflow, operatingPointPressure);
            List<GraphPoint> resistanceCurve = new List<GraphPoint>();

            List<double> aeroPressures = new List<double>();
            List<double> airflows = new List<double>();

            double analysingFlow = 0;

            // Resistance points stop once they exceed 1.2 times this peak, which keeps the
            // parabola from dwarfing the fan curves on the chart.
            double maximumStaticPressure = getMaximumStaticPressure();

            nCycle = 0;
            // A point is added only while one more step still fits below the maximum. For example,
            // with a maximum of 3000 and a step of 250, the points run from 0 to 2500.
            while (analysingFlow + step < maximumAirflow)
            {
                double analysingPoint = coefficient * analysingFlow * analysingFlow;
                if (analysingPoint > (maximumStaticPressure *1.2))
                {
                    break;
                }
                resistanceCurve.Add(new GraphPoint(analysingFlow, analysingPoint));

                analysingFlow += step;
                nCycle++;
                // Caps the walk at 1001 points.
                if (nCycle > maxCycle)
                {
                    break;
                }
            }
            return resistanceCurve;
        }

        /// <summary>
        /// Rebuilds every AerodynamicCurve1 curve for the model, not just the rows passed to the
        /// chart. It takes the largest of the values each curve returns at its own minimum flow; an
        /// empty row set makes Max throw InvalidOperationException.
        /// </summary>
        private double getMaximumStaticPressure()
        {
            List<ModelAerodynamicData> LstModelAero = AerodynamicData.FindAll(x => x.Name == getStringOptionCurve(PerformanceCurveType.AerodynamicCurve1));
            List<PerformanceCurve> curves = new List<PerformanceCurve>();

            foreach (ModelAerodynamicData curva in LstModelAero)
            {
                curves.Add(new PerformanceCurve(setListCoefficient(curva), curva.Rpm.Value, (double)curva.MinX.Value, (double)curva.MaxX.Value, PerformanceCurveType.AerodynamicCurve1,DensityCoefficient(curva.Name)));
            }
           
           double maximumStaticPressure = curves.Max(x => x.getPolynomialPointValue(x.MinimumValueX));

            return maximumStaticPressure;
        }
        
        private double getResistanceCurveCoefficient(double operatingPointAirflow, double operatingPointPressure)
        {
             // Zero airflow divides by zero here; the result feeds getResistanceCurvePoints.
             double coefficient = operatingPointPressure / (operatingPointAirflow*operatingPointAirflow);
            return coefficient;
        }

        /// <summary>
        /// Maps a curve type to the Name value stored in the aerodynamic rows; types not listed
        /// return an empty string.
        /// </summary>
        private string getStringOptionCurve(PerformanceCurveType curveType) 
        {
            if (curveType == PerformanceCurveType.AerodynamicCurve1)
                return "AerodynamicCurve1";
            else if (curveType == PerformanceCurveType.AerodynamicCurve2)
                return "AerodynamicCurve2";
            else if (curveType == PerformanceCurveType.PowerCurve)
                return "PowerCurve";
            else if (curveType == PerformanceCurveType.PowerFactor)
                return "PowerFactor";
            else if (curveType == PerformanceCurveType.RPMCurve)
                return "RPMCurve";
            else return "";
        }

        /// <summary>
        /// Collects Coefficient1 to Coefficient10 in order and skips nulls. A null in the middle
        /// shifts later coefficients down one power, because GetCrossPoint takes the top exponent
        /// from the list length.
        /// </summary>
        private List<double> setListCoefficient(ModelAerodynamicData curva) 
        {
            List<double> coefficientList = new List<double>();
            if (curva.Coefficient1 != null)
                coefficientList.Add(Convert.ToDouble(curva.Coefficient1));
            if (curva.Coefficient2 != null)
                coefficientList.Add(Convert.ToDouble(curva.Coefficient2));
            if (curva.Coefficient3 != null)
                coefficientList.Add(Convert.ToDouble(curva.Coefficient3));
            if (curva.Coefficient4 != null)
                coefficientList.Add(Convert.ToDouble(curva.Coefficient4));
            if (curva.Coefficient5 != null)
                coefficientList.Add(Convert.ToDouble(curva.Coefficient5));
            if (curva.Coefficient6 != null)
                coefficientList.Add(Convert.ToDouble(curva.Coefficient6));
            if (curva.Coefficient7 != null)
                coefficientList.Add(Convert.ToDouble(curva.Coefficient7));
            if (curva.Coefficient8 != null)
                coefficientList.Add(Convert.ToDouble(curva.Coefficient8));
            if (curva.Coefficient9 != null)
                coefficientList.Add(Convert.ToDouble(curva.Coefficient9));
            if (curva.Coefficient10 != null)
                coefficientList.Add(Convert.ToDouble(curva.Coefficient10));

            return coefficientList;
        }

        
        /// <summary>
        /// Density ratio applied to the aerodynamic and power curves. For example, a requested
        /// density of 1.08 gives about 0.9, and rows with any other name are left unscaled at 1.
        /// </summary>
        public double DensityCoefficient(string _TypeCurve)
        {
            if (_TypeCurve == "AerodynamicCurve1" || _TypeCurve == "AerodynamicCurve2" || (_TypeCurve == "PowerCurve"))
                return (_densityCoefficient / 1.2000000476837158);
            else
                return 1;
        }
    }
}
