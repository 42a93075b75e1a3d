/*
 * Draws a room depth by room height chart from series the caller builds, with custom axis labels,
 * a checkbox legend and image export. DrawDiagram adds the series and titles both axes with the
 * length unit from settings, then DrawAxis sets the ranges and labels. Series are only ever added,
 * so CleanDiagram has to run between draws. Checking a legend entry copies its check state to each
 * series whose name contains the checked one's name. GetDiagramImage renders a fixed-size clone of
 * the chart to an image.
 */
using CommonServiceLocator;
using DevExpress.Charts.Native;
using DevExpress.Utils;
using DevExpress.XtraCharts;
using CYSADEX.Core;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace CYSADEX.Productgroup.GenericAdapter.Pages.Controls
{
    public partial class GenericDiagramControl : UserControl
    {
        /// <summary>
        /// True while OnLegendItemChecked is setting child check states, so the events those
        /// changes raise return at once.
        /// </summary>
        bool initializationFlag;
        ITranslatingService _translationService;

        public GenericDiagramControl()
        {
            InitializeComponent();

            diagramChart.BeginInit();
            diagramChart.LegendItemChecked += OnLegendItemChecked;
            diagramChart.Legend.UseCheckBoxes = true;
            diagramChart.EndInit();

            initializationFlag = false;
            _translationService = ServiceLocator.Current.GetInstance<ITranslatingService>();
        }

        void OnLegendItemChecked(object sender, LegendItemCheckedEventArgs e)
        {
            if (initializationFlag)
            {
                return;
            }
            initializationFlag = true;

            // Only Series elements are expected in the legend; anything else throws.
            var checkedSeries = e.CheckedElement as Series;

            if (checkedSeries == null)
            {
                throw new Exception("Expected series only");
            }

            var checkedInLegend = checkedSeries.CheckedInLegend;

            // The match is by substring, so the checked series itself and any series whose name
            // contains its name follow its state, e.g. checking "Wall" also sets "Wall 1".
            var seriesChildren = ((IEnumerable<ISeries>) diagramChart.Series).Where(x => x.Name.Contains(checkedSeries.Name));
            foreach (var series in seriesChildren)
            {
                var childSeries = (Series) series;
                childSeries.CheckedInLegend = checkedInLegend;
            }

            initializationFlag = false;
        }

        public void DrawDiagram(List<Series> series, bool isHorizontal, double xMaxValue, double yMaxValue)
        {
            // Added to whatever series are already in the chart; CleanDiagram removes them.
            diagramChart.Series.AddRange(series.ToArray());
            diagramChart.Legend.MarkerMode = LegendMarkerMode.CheckBox;
            diagramChart.ToolTipEnabled = DefaultBoolean.False;
            diagramChart.CrosshairEnabled = DefaultBoolean.False;
            diagramChart.ToolTipOptions.ShowForSeries = false;

            // Both axes start at 0 and extend one unit past the given maxima, with labels every
            // 0.5 unless DrawAxis widens the step.
            int xMin = 0, yMin = 0;
            var scaleStep = 0.5;
            int xAdd = 1, yAdd = 1;

            // The unit abbreviation comes from the system of units in the settings, and the same
            // bracketed unit ends both axis titles.
            var clsUnits = new Tools.Interchange.clsUnits(ServiceLocator.Current.GetInstance<ISettingsService>().GetSettings<SettingsUnitsData>(null).SystemOfUnitsShortCut);
            var unit = " [" + clsUnits.get_Unit(Tools.Interchange.clsUnits.eUnit.Length + 5) + "]";
            var xTitle = _translationService.Translate("Room depth") + " l2 " + unit;
            var yTitle = _translationService.Translate("Room height") + " hr " + unit;

            DrawAxis(xMin, yMin, xMaxValue, yMaxValue, xAdd, yAdd, xTitle, yTitle, scaleStep);
            
            var legend = diagramChart.Legend;

            // Only the non-horizontal layout moves the legend below the chart and lays its items
            // out left to right; the horizontal case keeps the chart's default placement.
            if (!isHorizontal)
            {
                legend.AlignmentHorizontal = LegendAlignmentHorizontal.Left;
                legend.AlignmentVertical = LegendAlignmentVertical.BottomOutside;
                legend.Direction = LegendDirection.LeftToRight;
            }
            legend.Font = new Font("Arial", 8f, FontStyle.Regular);
            legend.MaxHorizontalPercentage = 100;
            legend.HorizontalIndent = 3;
            legend.VerticalIndent = 3;
            legend.EquallySpacedItems = true;
            legend.Border.Visibility = DefaultBoolean.True;
            legend.Border.Color = Color.DarkBlue;
        }

        public void CleanDiagram()
        {
            diagramChart.Series.Clear();
        }

        public void DrawAxis(double xMin, double yMin, double xMax, double yMax, int xAdd, int yAdd, string xTitle, string yTitle, double scaleStep)
        {
            var diagram = (XYDiagram) diagramChart.Diagram;
            // When the chart has no diagram, no title, range or label is set.
            if (diagram != null)
            {
               
                diagram.AxisX.Title.Visible = true;     // http://documentation.devexpress.com/#WindowsForms/DevExpressXtraChartsAxisBase_Titletopic
                diagram.AxisX.Title.Alignment = StringAlignment.Center;
                diagram.AxisY.Title.Visible = true;
                diagram.AxisY.Title.Alignment = StringAlignment.Center;

                diagram.AxisX.Title.Text = xTitle;
                diagram.AxisX.Title.Font = new Font("Tahoma", 10, FontStyle.Regular);
                diagram.AxisY.Title.Text = yTitle;
                diagram.AxisY.Title.Font = new Font("Tahoma", 10, FontStyle.Regular);

                // For example, xMax 4 with xAdd 1 gives an X range of 0 to 5.
                var diagramRangeX = xMax + xAdd;
                diagram.AxisX.WholeRange.SetMinMaxValues(0, diagramRangeX);
                var diagramRangeY = yMax + yAdd;
                diagram.AxisY.WholeRange.SetMinMaxValues(0, diagramRangeY);
                
                diagram.AxisX.CustomLabels.Clear();
                // Above 10 the step flips from 0.5 to 1, or from any other value to 0.5, so wide
                // rooms get fewer labels. The Y axis uses the same step.
                if (xMax > 10)
                {
                    scaleStep = scaleStep == 0.5 ? 1 : 0.5;
                }
                // One label per step, both ends included: a range of 5 at step 0.5 gives
                // (int)(5/0.5) = 10, so 11 labels from 0 to 5. A range of 13 at step 1 gives 14
                // labels.
                var diagramArrayRangeX = (int) (diagramRangeX/scaleStep);
                for (var nCounter = 0; nCounter <= diagramArrayRangeX; nCounter++)
                {
                    var customAxisLabel = new CustomAxisLabel();
                    // The label text is the double formatted with the current culture, so the
                    // decimal separator follows the user's locale.
                    customAxisLabel.Name = (scaleStep*nCounter).ToString(); 
                    diagram.AxisX.CustomLabels.Add(customAxisLabel);
                    // After the Clear above, the index nCounter matches the label just added.
                    diagram.AxisX.CustomLabels[nCounter].AxisValue = scaleStep*nCounter;
                }

                diagram.AxisY.CustomLabels.Clear();         
                var diagramArrayRangeY = (int) (diagramRangeY/scaleStep);
                for (var nCounter = 0; nCounter <= diagramArrayRangeY; nCounter++)
                {
                    var customAxisLabel = new CustomAxisLabel();
                    customAxisLabel.Name = (scaleStep*nCounter).ToString();
                    diagram.AxisY.CustomLabels.Add(customAxisLabel);
                    diagram.AxisY.CustomLabels[nCounter].AxisValue = scaleStep*nCounter;
                }

                // Mouse-wheel zoom is enabled for Y only, while both axes can scroll.
                diagram.EnableAxisYZooming = true;  
                diagram.ZoomingOptions.UseMouseWheel = true;
                diagram.EnableAxisXScrolling = true;        // http://documentation.devexpress.com/#winforms/DevExpressXtraChartsXYDiagram_EnableAxisXScrollingtopic
                diagram.EnableAxisYScrolling = true;
            }
        }

        // Custom drawing event handler.
        private void diagramChart_CustomDrawSeries(object sender, CustomDrawSeriesEventArgs e)
        {
            // Check whether the view type is RangeAreaSeriesView.
            if (e.Series.View.TypeNameSerializable == "RangeAreaSeriesView") 
            {
                // Specify the color of the legend marker.
                e.LegendDrawOptions.Color = Color.Aqua;
            }
        }


        /// <summary>
        /// Exports the diagram chart to image.
        /// </summary>
        /// 
        public Image GetDiagramImage(ImageFormat format)
        {
            Image diagramForPdf = null;
            try
            {
                // Exporting a clone leaves the size and state of the on-screen chart unchanged.
                using (var diagramForPdfChartTemp = diagramChart.Clone() as ChartControl)
                {
                    diagramForPdfChartTemp.Name = "Clone";
                    // The export always uses 480 by 330 pixels, whatever the size of the control.
                    diagramForPdfChartTemp.Size = new Size((int) Math.Round(480d), (int) Math.Round(330d));
                    diagramForPdfChartTemp.Refresh();

                    using (var temp = new MemoryStream())
                    {
                        diagramForPdfChartTemp.ExportToImage(temp, format);
                        // The stream is rewound so Image.FromStream reads from the start of what
                        // was just written.
                        temp.Position = 0;
                        // The image is copied out of the stream so it stays usable after the stream is disposed.
                        using (var streamImage = Image.FromStream(temp))
                        {
                            diagramForPdf = new Bitmap(streamImage);
                        }
                    }
                }
            }
            catch (Exception)
            {
            }
            // Any failure in cloning or exporting is swallowed and null is returned, so callers
            // must handle a null image.
            return diagramForPdf;
        }
    }
}
