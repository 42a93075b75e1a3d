/*
 * Builds DevExpress chart series that draw a room cross-section for one product: the room outline,
 * a reference grille line, an occupied-area band, and for each operating mode an airflow line, its
 * axis, a thermal-influence line and a target marker. GetSeriesForDg is the entry point: it stores
 * the product data in a field, creates the three base series, then chooses cooling, heating or
 * combined mode builders by matching substrings of the current strategy name. Every point comes
 * from the product's technical-property dictionary, keyed by fixed Guids and rounded to two
 * decimals. Each builder puts its coordinates into an x/y DataTable from GeTableDataSchema and
 * binds the series to it. The builders also widen two shared maximum fields when a target point
 * falls outside the room, and GeMaxValues returns those maxima once GetSeriesForDg has run.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using CommonServiceLocator;
using DevExpress.Utils;
using DevExpress.XtraCharts;
using CYSADEX.Core;
using CYSADEX.Productgroup.GenericAdapter.Data;
using System.Drawing;

namespace CYSADEX.Productgroup.GenericAdapter.Module
{
    /// <summary>
    /// Holds per-call state: the product data and the axis maxima are fields, so one instance
    /// serves one diagram at a time, and GeMaxValues reflects only the most recent GetSeriesForDg
    /// call.
    /// </summary>
    public class DiagramHelper
    {
        /// <summary>
        /// Resolved once in the constructor and used for every legend and series name; the service
        /// locator must be configured before a DiagramHelper is created.
        /// </summary>
        private ITranslatingService _translationService;
        /// <summary>
        /// Set at the start of GetSeriesForDg and read by every private builder, none of which take
        /// the data as a parameter.
        /// </summary>
        private GenericProductData _genericProductData;
        /// <summary>
        /// Starts each GetSeriesForDg call at the room width and grows only when a mode's target
        /// point lies beyond the room.
        /// </summary>
        private double xMaxValue;
        /// <summary>
        /// Starts at the room height and grows the same way as xMaxValue, from the target's y
        /// value.
        /// </summary>
        private double yMaxValue;
        public DiagramHelper()
        {
            // GetInstance throws when no ITranslatingService is registered, so construction fails
            // early instead of at first translation.
            _translationService = ServiceLocator.Current.GetInstance<ITranslatingService>();
        }
        /// <summary>
        /// Returns a fresh list whose first three entries are always the grille, room and
        /// occupied-area series, followed by zero, four, or eleven mode series depending on the
        /// strategy name.
        /// </summary>
        public List<Series> GetSeriesForDg (GenericProductData data)
        {
            // Must come before the list initializer below, because the three base builders read
            // the property dictionary through this field.
            _genericProductData = data;
            // Series order here is the order the chart receives them; the mode builders only
            // append.
            List<Series> result = new List<Series>{GetGrilleSerie(), GetRoomDimentionsSerie(), GetComfortZoneSeries() };
            // xRoom and yRoom are kept unrounded, while target values compared against them are
            // rounded to two decimals, so a target of 5.004 in a room of 5.0 becomes 5.0 and
            // counts as inside.
            double xRoom = _genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("5a30a44a-c6a9-401a-86c3-88f573cb6b63")].Value;//X ROOM
            double yRoom = _genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("d95663d6-3aa0-4bcc-a8ef-2172b0df2595")].Value;//Y ROOM
            // Resetting the maxima here discards any widening from an earlier call; the target
            // blocks in the mode builders can only raise them.
            xMaxValue = xRoom;
            yMaxValue = yRoom;
            // Contains is an ordinal, case-sensitive test, so the name "Cooling and heating mode"
            // fails both this test and the capital-H "Heating mode" test below and reaches only
            // the third branch.
            if (_genericProductData.Business.CurrentStrategyName.Contains("Cooling mode"))
            {
                result = GetDGCoolingSeries(result, xRoom, yRoom);
            }
            if (_genericProductData.Business.CurrentStrategyName.Contains("Heating mode"))
            {
                result = GetDGHeatingSeries(result, xRoom, yRoom);
            }
            // The combined strategy draws cooling, then heating, then the venting-labelled series,
            // appending 4 + 4 + 3 series to the base three for 14 in all.
            if (_genericProductData.Business.CurrentStrategyName.Contains("Cooling and heating mode"))
            {
                result = GetDGCoolingSeries(result, xRoom, yRoom);
                result = GetDGHeatingSeries(result, xRoom, yRoom);
                result = GetDGCoolingAndHeatingSeries(result, xRoom, yRoom);
            }
            // The mode builders append to and return the same list instance, so the reassignments
            // above never lose earlier series.
            return result;
        }
        /// <summary>
        /// Item1 is the x maximum and Item2 the y maximum; before any GetSeriesForDg call both are
        /// 0. Example: room 6 by 3 with a cooling target at (7.2, 2.5) yields (7.2, 3).
        /// </summary>
        public Tuple<double,double> GeMaxValues()
        {
            return new Tuple<double, double>(xMaxValue,yMaxValue);
        }
        /// <summary>
        /// Two-point thick black line from the diffuser reference point to the skylight reference
        /// point, kept out of the legend.
        /// </summary>
        private Series GetGrilleSerie()
        {
            // Create a series.
            Series diffuserSerie = new Series("Grille",ViewType.Line);
            diffuserSerie.Visible = true;
            diffuserSerie.ShowInLegend = false;
            diffuserSerie.LabelsVisibility = DefaultBoolean.False;
            // "x" and "y" must match the column names created in GeTableDataSchema, or the bound
            // rows supply no points.
            diffuserSerie.ArgumentDataMember = "x";
            // Sets the value data member through its string form; other series use
            // ValueDataMembers.AddRange, which binds the same single "y" column.
            diffuserSerie.ValueDataMembersSerializable = "y";
            diffuserSerie.View.Color = Color.Black;

            // The cast holds because the series was created with ViewType.Line; changing the view
            // type requires changing this cast too.
            LineSeriesView lineSeriesView = (LineSeriesView)diffuserSerie.View;
            lineSeriesView.LineStyle.Thickness = 5;

            // Rows are filled by column index, so index 0 is x and index 1 is y as ordered in
            // GeTableDataSchema.
            DataTable table = GeTableDataSchema("Grille");
            DataRow row = table.NewRow();
            // Each coordinate is rounded to two decimals before storage, for example 1.2349
            // becomes 1.23.
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("9b68c3f3-845b-4ba1-964f-ea2b9748d79b")].Value, 2);//DiffuserRef_X
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("33224d5b-8ba7-46ea-b587-22b2fbbfec61")].Value, 2);//DiffuserRef_Y
            table.Rows.Add(row);
            // NewRow only creates a detached row; Rows.Add is what makes it a point, so each
            // NewRow needs its matching Add.
            row = table.NewRow();
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("1def3ecf-56c1-4baf-aecb-82b662c1f307")].Value, 2);//SkylightRef_X
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("440ae53a-3147-4d71-b6da-67966e25e211")].Value, 2);//SkylightRef_Y
            table.Rows.Add(row);
            // Binding to the table's DefaultView makes the rows the series' data points in
            // insertion order.
            diffuserSerie.DataSource = table.DefaultView;
            return diffuserSerie;
        }
        /// <summary>
        /// Draws only the top and right edges of the room as a three-point scatter line: (0,
        /// yRoom), (xRoom, yRoom), (xRoom, 0).
        /// </summary>
        private Series GetRoomDimentionsSerie()
        {
            // Create a series.
            Series roomDimentions = new Series(_translationService.Translate("Room"),ViewType.ScatterLine);
            // Shown in the legend under the translated room label, unlike the grille.
            roomDimentions.Visible = true;
            roomDimentions.ShowInLegend = true;
            roomDimentions.LabelsVisibility = DefaultBoolean.False;
            // A scatter line joins points in row order rather than sorting by x, which keeps the
            // corner at (xRoom, yRoom) between the two edge ends.
            roomDimentions.ArgumentDataMember = "x";
            roomDimentions.ValueDataMembers.AddRange(new string[] { "y" });
            roomDimentions.View.Color = Color.Black;
            LineSeriesView lineSeriesView = (LineSeriesView)roomDimentions.View;
            lineSeriesView.LineStyle.Thickness = 1;
            lineSeriesView.LineStyle.DashStyle = DashStyle.Solid;

            // The table name has no effect on binding; it only labels the DataTable.
            DataTable table = GeTableDataSchema("Room");
            DataRow row = table.NewRow();
            // Starts the top edge at x = 0, the left wall.
            row[0] = 0;
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("d95663d6-3aa0-4bcc-a8ef-2172b0df2595")].Value, 2);//Y ROOM
            table.Rows.Add(row);
            row = table.NewRow();
            // Reads the same width and height as the top corner; for a 6 by 3 room this row is (6,
            // 3).
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("5a30a44a-c6a9-401a-86c3-88f573cb6b63")].Value, 2);//X ROOM
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("d95663d6-3aa0-4bcc-a8ef-2172b0df2595")].Value, 2);//Y ROOM
            table.Rows.Add(row);
            // Ends the right edge at floor level, so the path for a 6 by 3 room is (0,3) to (6,3)
            // to (6,0).
            row = table.NewRow();
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("5a30a44a-c6a9-401a-86c3-88f573cb6b63")].Value, 2);//X ROOM
            // Zero marks the floor.
            row[1] = 0;
            table.Rows.Add(row);
            // The room series is the only base series drawn with a thin solid line, so it stays
            // visually distinct from the dashed mode axes.
            roomDimentions.DataSource = table.DefaultView;
            return roomDimentions;
        }
        /// <summary>
        /// Draws the occupied band as a range area: at each of two x positions the band spans from
        /// 0 up to the head-height property, filling the rectangle between them.
        /// </summary>
        private Series GetComfortZoneSeries()
        {
            // Create a series.
            Series diffuserSerie = new Series(_translationService.Translate("Occupied area"), ViewType.RangeArea);
            // Listed in the legend under the translated occupied-area label.
            diffuserSerie.Visible = true;
            diffuserSerie.ShowInLegend = true;
            diffuserSerie.LabelsVisibility = DefaultBoolean.False;
            // Right edge of the band is the room width.
            double xRoom = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("5a30a44a-c6a9-401a-86c3-88f573cb6b63")].Value, 2);
            // Left edge of the band starts at the diffuser reference x, not at the left wall.
            double xOrigin = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("9b68c3f3-845b-4ba1-964f-ea2b9748d79b")].Value, 2);
            // Band top; every point uses 0 as its first value, so the band always rests on the
            // floor.
            double headHeight = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("b3145c44-2b52-41f7-84c5-01bc4b29b29f")].Value, 2);
            
            // Points are added directly instead of through a DataTable, so no argument or value
            // data members are set on this series.
            diffuserSerie.Points.Add(new SeriesPoint(xOrigin,new double[] { 0, headHeight }));
            // Example: diffuser x 0.5, room width 6, head height 1.8 gives a rectangle from (0.5,
            // 0) to (6, 1.8).
            diffuserSerie.Points.Add(new SeriesPoint(xRoom, new double[] { 0, headHeight }));

            ((RangeAreaSeriesView)diffuserSerie.View).Color = Color.LightSkyBlue;
            ((RangeAreaSeriesView)diffuserSerie.View).Transparency = 200;
            ((RangeAreaSeriesView)diffuserSerie.View).Border2.Color = Color.Aqua;
            // Transparency 200 of 255 leaves the light blue fill mostly see-through, and Border2
            // colours the line along the second value, the band's top edge.
            return diffuserSerie;
        }
        /// <summary>
        /// Appends four blue cooling series to result and returns it: the airflow path, the axis,
        /// the thermal-influence line and the target marker, which may also widen the stored
        /// maxima.
        /// </summary>
        private List<Series> GetDGCoolingSeries(List<Series> result,double xRoom,double yRoom)
        {
            
            // This first table and row are replaced before use; the airflow path is bound to the
            // "UpperBoundary" table built further down.
            DataTable table = GeTableDataSchema("Grille");
            DataRow row = table.NewRow();
            //Air Velocity and Temperature
            Series airVelocityAndTemparature = new Series(_translationService.Translate("Cooling mode").Replace("\r\n", ""), ViewType.ScatterLine);
            // Legend-checkable and checked by default, so the user can hide the cooling path from
            // the legend.
            airVelocityAndTemparature.Visible = true;
            airVelocityAndTemparature.ShowInLegend = true;
            airVelocityAndTemparature.LabelsVisibility = DefaultBoolean.False;
            airVelocityAndTemparature.ArgumentDataMember = "x";
            airVelocityAndTemparature.ValueDataMembers.AddRange(new string[] { "y" });
            // CheckableInLegend is set only on the main path; the axis, thermal and target series
            // stay out of the legend and cannot be toggled with it.
            airVelocityAndTemparature.CheckableInLegend = true;
            airVelocityAndTemparature.CheckedInLegend = true;
            
            // Colour is set before the view cast; both reach the same view object.
            airVelocityAndTemparature.View.Color = Color.Blue;
            LineSeriesView errorBarView = (LineSeriesView)airVelocityAndTemparature.View;
            errorBarView.LineStyle.Thickness = 2;

            // The path has four points joined in row order: air velocity, skylight reference,
            // diffuser reference, velocity.
            table = GeTableDataSchema("UpperBoundary");
            row = table.NewRow();
            // First point of the path, the start of the drawn airflow line.
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("d4ed7d89-a3bc-4aa3-b9ba-12c58cfe9aa8")].Value, 2);//AirVelocity_X
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("d1b5b907-1904-4c03-851c-e75d69290846")].Value, 2);//AirVelocity_Y
            table.Rows.Add(row);
            row = table.NewRow();
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("1def3ecf-56c1-4baf-aecb-82b662c1f307")].Value, 2);//SkylightRef_X
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("440ae53a-3147-4d71-b6da-67966e25e211")].Value, 2);//SkylightRef_Y
            table.Rows.Add(row);
            // The diffuser reference point is shared with the grille series, so the path passes
            // through one end of the grille.
            row = table.NewRow();
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("9b68c3f3-845b-4ba1-964f-ea2b9748d79b")].Value, 2);//DiffuserRef_X
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("33224d5b-8ba7-46ea-b587-22b2fbbfec61")].Value, 2);//DiffuserRef_Y
            table.Rows.Add(row);
            row = table.NewRow();
            // Last point of the path; the line ends here.
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("317f4368-f08d-4920-aa09-c8e9b3536e79")].Value, 2);//Velocity_X
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("f279faca-33a4-40eb-a4fe-ce32160cfe75")].Value, 2);//Velocity_Y
            table.Rows.Add(row);
            // Bound to the table itself, while the other series bind to DefaultView; both expose
            // the same rows as points.
            airVelocityAndTemparature.DataSource = table;

            // Added before the axis and thermal lines, so it is drawn first of the cooling series.
            result.Add(airVelocityAndTemparature);
            //Cooling mode Spracher No.
            Series spracherNoSerie = new Series(_translationService.Translate("Cooling mode") + " Axis", ViewType.Line);
            // Dash-dot line kept out of the legend, running from the first room-center point to
            // the second.
            spracherNoSerie.Visible = true;
            spracherNoSerie.ShowInLegend = false;
            spracherNoSerie.LabelsVisibility = DefaultBoolean.False;
            spracherNoSerie.ArgumentDataMember = "x";
            spracherNoSerie.ValueDataMembersSerializable = "y";
            spracherNoSerie.View.Color =  Color.Blue;
            LineSeriesView lineSeriesView = (LineSeriesView)spracherNoSerie.View;
            lineSeriesView.LineStyle.Thickness = 1;
            lineSeriesView.LineStyle.DashStyle = DashStyle.DashDot;

            // Two points make this a single straight segment.
            table = GeTableDataSchema("Axis");
            row = table.NewRow();
            // The first room-center point is also the starting point of the heating and venting
            // axes.
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("827a4180-6ad1-49ed-b77f-5a4e58ad0016")].Value, 2);//RoomCenter_X_1
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("0420d916-afef-497b-8b16-f9e886288401")].Value, 2);//RoomCenter_Y_1
            table.Rows.Add(row);
            row = table.NewRow();
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("01e7cf47-0af9-424f-8f19-aac09308adde")].Value, 2);//RoomCenter_X_2
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("56855727-5451-4ef6-a492-15b137fdcb20")].Value, 2);//RoomCenter_Y_2
            table.Rows.Add(row);

            // Bound through DefaultView like the other line series.
            spracherNoSerie.DataSource = table.DefaultView;
            result.Add(spracherNoSerie);
            //Thermal influence
            Series truStream312Serie = new Series(_translationService.Translate("Cooling mode") + " Thermal Influence", ViewType.Line);
            // Dashed line from the axis end point onward, kept out of the legend.
            truStream312Serie.Visible = true;
            truStream312Serie.ShowInLegend = false;
            truStream312Serie.LabelsVisibility = DefaultBoolean.False;
            truStream312Serie.ArgumentDataMember = "x";
            truStream312Serie.ValueDataMembersSerializable = "y";
            truStream312Serie.View.Color = Color.Blue;
            lineSeriesView = (LineSeriesView)truStream312Serie.View;
            lineSeriesView.LineStyle.Thickness = 1;
            // Dash here versus DashDot on the axis is what distinguishes the two lines when both
            // are blue.
            lineSeriesView.LineStyle.DashStyle = DashStyle.Dash;

            // Starts at the same point where the cooling axis ends, so the two segments join.
            table = GeTableDataSchema("ThermalInfluence");
            row = table.NewRow();
            // Reuses the axis end-point properties rather than different ones.
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("01e7cf47-0af9-424f-8f19-aac09308adde")].Value, 2);//RoomCenter_X_2
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("56855727-5451-4ef6-a492-15b137fdcb20")].Value, 2);//RoomCenter_Y_2
            table.Rows.Add(row);
            row = table.NewRow();
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("cab60fbc-9654-4da7-ad7a-c98fce2006e7")].Value, 2);//TStreamNoEnd_X
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("c5fa21e5-e608-4532-b0f2-6bdecefc5ce5")].Value, 2);//TStreamNoEnd_Y
            table.Rows.Add(row);

            // After this add, the cooling path, axis and thermal line are in result in that order.
            truStream312Serie.DataSource = table.DefaultView;
            result.Add(truStream312Serie);

            //Target
            Series datumPoints = new Series(_translationService.Translate("Cooling mode") + " Target", ViewType.Point);
            // A single-point series; its name, colour, legend visibility and size depend on
            // whether the point lies inside the room.
            datumPoints.Visible = true;
            datumPoints.ArgumentDataMember = "x";
            datumPoints.ValueDataMembersSerializable = "y";
            // Math.Round leaves NaN as NaN, so a missing target survives rounding and is caught
            // below.
            var xValue = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("c6e56bce-033c-4288-8752-5cb5d203d319")].Value, 2);//AirVelocity_Target_X
            var yValue =Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("eac78e2d-3dd1-4660-9ddb-e194e5fe4f1e")].Value, 2);//AirVelocity_Target_Y
            // Double.Equals, unlike ==, returns true when comparing NaN with NaN, which is why
            // this test detects a missing coordinate; if either is NaN, both coordinates are
            // replaced.
            if(xValue.Equals(double.NaN)|| yValue.Equals(double.NaN))
            {
                xValue = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("954283b2-b2d9-4ad6-a778-cf01b66d5764")].Value, 2);//AirVelocity_LowerInListing_X
                yValue = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("2a249c0a-df20-4a1e-853b-20c70ed3a2f0")].Value, 2);//AirVelocity_LowerInListing_Y
            }
            
            // Any comparison with NaN is false, so a point still NaN after the fallback takes the
            // in-room branch. Example: room 6 by 3, target (6.5, 2) is out because x exceeds 6.
            if (xValue> xRoom|| yValue> yRoom)
            {
                // Renaming puts an out-of-room label in the legend; Replace strips CRLF pairs from
                // the translated text so the name stays on one line.
                datumPoints.Name = _translationService.Translate("Cooling mode").Replace("\r\n","") + " " + _translationService.Translate("Layout Point out of the room");
                datumPoints.ShowInLegend = true;
                datumPoints.View.Color = Color.DarkSlateBlue;
                ((PointSeriesView)datumPoints.View).PointMarkerOptions.Size = 15;
                PointSeriesView view1 = (PointSeriesView)datumPoints.View;
                // Only the cooling target gets this marker animation, with a 25 ms delay between
                // points.
                XYMarkerWidenAnimation animation = new XYMarkerWidenAnimation();
                animation.PointDelay = new TimeSpan(0, 0, 0, 0, 25);
                view1.SeriesPointAnimation = animation;

                // Keeps the larger value: with xMaxValue 6 and xValue 6.5 it becomes 6.5, so the
                // target can be fitted on the chart.
                xMaxValue = xMaxValue > xValue ? xMaxValue : xValue;
                yMaxValue = yMaxValue > yValue ? yMaxValue : yValue;
            }
            else
            {
                // In-room targets get a plain marker with no legend entry.
                datumPoints.ShowInLegend = false;
                datumPoints.View.Color = Color.CornflowerBlue;
            }

            // The target coordinates are stored as already rounded, without a second Math.Round.
            table = GeTableDataSchema("Target");
            row = table.NewRow();
            // After a fallback these are the fallback coordinates, so the chart shows the fallback
            // point where no target exists.
            row[0] = xValue;
            row[1] = yValue;
            table.Rows.Add(row);
            datumPoints.DataSource = table.DefaultView;
            // The target is always the last cooling series appended.
            result.Add(datumPoints);
            //Cooling mode End 
            return result;
        }

        /// <summary>
        /// Mirrors the cooling builder in red with different property keys: path, axis,
        /// thermal-influence line and target, appended in that order.
        /// </summary>
        private List<Series> GetDGHeatingSeries(List<Series> result, double xRoom, double yRoom)
        {

            // Replaced by the "UpperBoundary" table below before any row is added.
            DataTable table = GeTableDataSchema("Heating");
            DataRow row = table.NewRow();
            //Air Velocity and Temperature
            Series airVelocityAndTemparature = new Series(_translationService.Translate("Heating mode"), ViewType.ScatterLine);
            // The path again uses air velocity, skylight reference, diffuser reference, velocity
            // in row order, with heating-specific air velocity and velocity points.
            airVelocityAndTemparature.Visible = true;
            airVelocityAndTemparature.ShowInLegend = true;
            airVelocityAndTemparature.LabelsVisibility = DefaultBoolean.False;
            airVelocityAndTemparature.ArgumentDataMember = "x";
            airVelocityAndTemparature.ValueDataMembers.AddRange(new string[] { "y" });
            airVelocityAndTemparature.CheckableInLegend = true;
            airVelocityAndTemparature.CheckedInLegend = true;

            airVelocityAndTemparature.View.Color = Color.Red;
            LineSeriesView errorBarView = (LineSeriesView)airVelocityAndTemparature.View;
            errorBarView.LineStyle.Thickness = 2;

            // Only the first and last points differ from cooling; the middle two reference points
            // are shared.
            table = GeTableDataSchema("UpperBoundary");
            row = table.NewRow();
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("b4842414-50b1-402d-9967-5a351c0bcad9")].Value, 2);//AirVelocity_X
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("ee603ffa-46f1-4ff4-b538-2e48c0464578")].Value, 2);//AirVelocity_Y
            table.Rows.Add(row);
            row = table.NewRow();
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("1def3ecf-56c1-4baf-aecb-82b662c1f307")].Value, 2);//SkylightRef_X
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("440ae53a-3147-4d71-b6da-67966e25e211")].Value, 2);//SkylightRef_Y
            table.Rows.Add(row);
            row = table.NewRow();
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("9b68c3f3-845b-4ba1-964f-ea2b9748d79b")].Value, 2);//DiffuserRef_X
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("33224d5b-8ba7-46ea-b587-22b2fbbfec61")].Value, 2);//DiffuserRef_Y
            table.Rows.Add(row);
            row = table.NewRow();
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("f44052f6-7510-4c40-85ce-79e685500561")].Value, 2);//Velocity_X
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("7e7aa6bc-e3bb-4ee5-a883-1a48ded96713")].Value, 2);//Velocity_Y
            table.Rows.Add(row);
            // Unlike the cooling path, this one binds through DefaultView.
            airVelocityAndTemparature.DataSource = table.DefaultView;

            result.Add(airVelocityAndTemparature);
            //Heating mode Spracher No.
            Series spracherNoSerie = new Series(_translationService.Translate("Heating mode") + "  Axis", ViewType.Line);
            // The axis runs from the shared first room-center point to a heating reference point
            // instead of the second room-center point.
            spracherNoSerie.Visible = true;
            spracherNoSerie.ShowInLegend = false;
            spracherNoSerie.LabelsVisibility = DefaultBoolean.False;
            spracherNoSerie.ArgumentDataMember = "x";
            spracherNoSerie.ValueDataMembersSerializable = "y";
            spracherNoSerie.View.Color = Color.Red;
            LineSeriesView lineSeriesView = (LineSeriesView)spracherNoSerie.View;
            lineSeriesView.LineStyle.Thickness = 1;
            lineSeriesView.LineStyle.DashStyle = DashStyle.DashDot;

            // Two rows give a single segment.
            table = GeTableDataSchema("Axis");
            row = table.NewRow();
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("827a4180-6ad1-49ed-b77f-5a4e58ad0016")].Value, 2);//RoomCenter_X_1
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("0420d916-afef-497b-8b16-f9e886288401")].Value, 2);//RoomCenter_Y_1
            table.Rows.Add(row);
            row = table.NewRow();
            // This reference point is also where the heating thermal-influence line begins.
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("47d73b4e-0190-4b7e-83f2-75e58766e924")].Value, 2);//RoomCenter_RefX_1
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("27638d5e-a420-4f72-af7f-58a71966c078")].Value, 2);//RoomCenter_RefY_1
            table.Rows.Add(row);

            spracherNoSerie.DataSource = table.DefaultView;
            result.Add(spracherNoSerie);
            //Thermal influence
            Series truStream312Serie = new Series(_translationService.Translate("Heating mode") + " Thermal Influence", ViewType.Line);
            truStream312Serie.Visible = true;
            truStream312Serie.ShowInLegend = false;
            truStream312Serie.LabelsVisibility = DefaultBoolean.False;
            truStream312Serie.ArgumentDataMember = "x";
            truStream312Serie.ValueDataMembersSerializable = "y";
            truStream312Serie.View.Color = Color.Red;
            lineSeriesView = (LineSeriesView)truStream312Serie.View;
            lineSeriesView.LineStyle.Thickness = 1;
            lineSeriesView.LineStyle.DashStyle = DashStyle.DashDotDot;

            // DashDotDot separates this line from the DashDot heating axis in the same red.
            table = GeTableDataSchema("ThermalInfluence");
            row = table.NewRow();
            // Same coordinates as the axis end, so the axis and thermal line join.
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("47d73b4e-0190-4b7e-83f2-75e58766e924")].Value, 2);//RoomCenter_RefX_1
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("27638d5e-a420-4f72-af7f-58a71966c078")].Value, 2);//RoomCenter_RefY_1
            table.Rows.Add(row);
            row = table.NewRow();
            // End of the heating thermal-influence line.
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("7862b766-14ae-424f-9183-0365d2ceaf24")].Value, 2);//TStreamRoomCenter_RefX
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("ad38d851-7cec-4e60-bcc0-60d19403be4e")].Value, 2);//TStreamRoomCenter_RefY
            table.Rows.Add(row);

            truStream312Serie.DataSource = table.DefaultView;
            result.Add(truStream312Serie);

            //Target
            Series datumPoints = new Series(_translationService.Translate("Heating mode") + " Target", ViewType.Point);
            // Set again in both branches below, so this early value is overwritten.
            datumPoints.Visible = true;
            datumPoints.ShowInLegend = false;
            datumPoints.ArgumentDataMember = "x";
            datumPoints.ValueDataMembersSerializable = "y";
            var xValue = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("6d8df93d-e59a-424d-ae3d-11f005f86d04")].Value, 2);//AirVelocity_Target_X
            var yValue = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("464e9384-ef3e-4c52-8cfb-56a321adae33")].Value, 2);//AirVelocity_Target_Y
            // Same NaN fallback as cooling: if either target coordinate is NaN, both come from the
            // fallback pair.
            if (xValue.Equals(double.NaN) || yValue.Equals(double.NaN))
            {
                xValue = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("6c6bbcda-9ead-4698-af6a-9ca79c8c2c73")].Value, 2);//AirVelocity_LowerInListing_X
                yValue = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("ee87d7b5-d2d3-4997-b6af-a5607fc078c5")].Value, 2);//AirVelocity_LowerInListing_Y
            }
            
            // Same out-of-room rule as cooling; a NaN point after fallback counts as inside.
            if (xValue> xRoom|| yValue> yRoom)
            {
                // The translated heating text is not stripped of line breaks here, unlike the
                // cooling and venting names.
                datumPoints.Name = _translationService.Translate("Heating mode") + " " + _translationService.Translate("Layout Point out of the room");
                datumPoints.ShowInLegend = true;
                datumPoints.View.Color = Color.DarkRed;
                ((PointSeriesView)datumPoints.View).PointMarkerOptions.Size = 15;
                // Widening uses the same keep-the-larger rule; with cooling and heating both out
                // of range, the larger of each axis wins.
                xMaxValue = xMaxValue > xValue ? xMaxValue : xValue;
                yMaxValue = yMaxValue > yValue ? yMaxValue : yValue;
            }
            else
            {
                // An in-room heating target uses the same red as the heating lines and stays out
                // of the legend.
                datumPoints.ShowInLegend = false;
                datumPoints.View.Color = Color.Red;
            }

            // A new one-row table holds the single target point.
            table = GeTableDataSchema("Target");
            row = table.NewRow();
            row[0] = xValue;
            row[1] = yValue;
            table.Rows.Add(row);
            datumPoints.DataSource = table.DefaultView;
            // The heating target is the last heating series appended.
            result.Add(datumPoints);
            //Heating mode End 
            return result;
        }

        /// <summary>
        /// Called only for the combined strategy, after cooling and heating have run, and appends
        /// three green series labelled with the translated venting text: path, axis and target,
        /// with no thermal-influence line.
        /// </summary>
        private List<Series> GetDGCoolingAndHeatingSeries(List<Series> result, double xRoom, double yRoom)
        {
            // Here the table used is the one created first; rows are added to it directly instead
            // of replacing it.
            DataTable table = GeTableDataSchema("UpperBoundary");
            //Air Velocity and Temperature
            Series airVelocityAndTemparature = new Series(_translationService.Translate("Venting mode"), ViewType.ScatterLine);
            // Legend-checkable like the cooling and heating paths.
            airVelocityAndTemparature.Visible = true;
            airVelocityAndTemparature.ShowInLegend = true;
            airVelocityAndTemparature.LabelsVisibility = DefaultBoolean.False;
            airVelocityAndTemparature.ArgumentDataMember = "x";
            airVelocityAndTemparature.ValueDataMembers.AddRange(new string[] { "y" });
            airVelocityAndTemparature.CheckableInLegend = true;
            airVelocityAndTemparature.CheckedInLegend = true;

            airVelocityAndTemparature.View.Color = Color.LimeGreen;
            LineSeriesView errorBarView = (LineSeriesView)airVelocityAndTemparature.View;
            errorBarView.LineStyle.Thickness = 2;
            // Same four-point order as the other paths, with venting-specific air velocity and
            // velocity points and the shared skylight and diffuser references.
            DataRow row = table.NewRow();
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("b957f2d7-2c02-4777-9a4c-4e31063ee851")].Value, 2);//AirVelocity_X
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("fc642bcc-cc23-4a3b-a899-acbb576f362b")].Value, 2);//AirVelocity_Y
            table.Rows.Add(row);
            row = table.NewRow();
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("1def3ecf-56c1-4baf-aecb-82b662c1f307")].Value, 2);//SkylightRef_X
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("440ae53a-3147-4d71-b6da-67966e25e211")].Value, 2);//SkylightRef_Y
            table.Rows.Add(row);
            row = table.NewRow();
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("9b68c3f3-845b-4ba1-964f-ea2b9748d79b")].Value, 2);//DiffuserRef_X
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("33224d5b-8ba7-46ea-b587-22b2fbbfec61")].Value, 2);//DiffuserRef_Y
            table.Rows.Add(row);
            row = table.NewRow();
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("4d990085-de28-4fc2-93e0-0c898238cfb6")].Value, 2);//Velocity_X
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("b0e1efcd-0e58-498f-a07f-de01c31b9628")].Value, 2);//Velocity_Y
            table.Rows.Add(row);
            airVelocityAndTemparature.DataSource = table.DefaultView;

            result.Add(airVelocityAndTemparature);
            //Venting mode Spracher No.
            Series spracherNoSerie = new Series(_translationService.Translate("Venting mode") + " Axis", ViewType.Line);
            // The axis runs from the shared first room-center point to a second venting reference
            // point.
            spracherNoSerie.Visible = true;
            spracherNoSerie.ShowInLegend = false;
            spracherNoSerie.LabelsVisibility = DefaultBoolean.False;
            spracherNoSerie.ArgumentDataMember = "x";
            spracherNoSerie.ValueDataMembers.AddRange(new string[] { "y" });
            spracherNoSerie.View.Color = Color.LimeGreen;
            LineSeriesView lineSeriesView = (LineSeriesView)spracherNoSerie.View;
            lineSeriesView.LineStyle.Thickness = 1;
            lineSeriesView.LineStyle.DashStyle = DashStyle.DashDot;

            // Two rows give a single segment.
            table = GeTableDataSchema("Axis");
            row = table.NewRow();
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("827a4180-6ad1-49ed-b77f-5a4e58ad0016")].Value, 2);//RoomCenter_X_1
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("0420d916-afef-497b-8b16-f9e886288401")].Value, 2);//RoomCenter_Y_1
            table.Rows.Add(row);
            row = table.NewRow();
            // End point of the venting axis; no further line continues from it.
            row[0] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("2ba71310-873f-4df0-ad10-ac26d6cbe381")].Value, 2);//RoomCenter_RefX_2
            row[1] = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("2f8f8ee2-ada7-4631-aa3c-530e64aac59c")].Value, 2);//RoomCenter_RefY_2
            table.Rows.Add(row);

            spracherNoSerie.DataSource = table.DefaultView;
            result.Add(spracherNoSerie);
            //Target
            Series datumPoints = new Series(_translationService.Translate("Venting mode") + " Target", ViewType.Point);
            // Set again in both branches below, so this early value is overwritten.
            datumPoints.Visible = true;
            datumPoints.ShowInLegend = false;
            datumPoints.ArgumentDataMember = "x";
            datumPoints.ValueDataMembersSerializable = "y";
            var xValue = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("7eee938d-30ff-4eed-8bb2-11610e75f9bc")].Value, 2);//AirVelocity_Target_X
            var yValue = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("e3855390-b345-49e0-b43c-daf1590933cd")].Value, 2);//AirVelocity_Target_Y
            // Same NaN fallback rule as the other modes, with venting-specific keys.
            if (xValue.Equals(double.NaN) || yValue.Equals(double.NaN))
            {
                xValue = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("543eb240-63f8-4045-a01c-9e0ae1e6cb11")].Value, 2);//AirVelocity_LowerInListing_X
                yValue = Math.Round(_genericProductData.Business.TechnicalPropertiesByIdDict[Guid.Parse("5155d0f2-8ddd-4eaf-998e-b5b27a966b1b")].Value, 2);//AirVelocity_LowerInListing_Y
            }
            
            // By the time this runs, cooling and heating may already have widened the maxima; this
            // check can only widen them further.
            if (xValue > xRoom || yValue > yRoom)
            {
                // Strips CRLF from the translated venting text before building the out-of-room
                // legend name.
                datumPoints.Name = _translationService.Translate("Venting mode").Replace("\r\n", "")+ " " + _translationService.Translate("Layout Point out of the room");
                datumPoints.ShowInLegend = true;
                datumPoints.View.Color = Color.DarkGreen;
                ((PointSeriesView)datumPoints.View).PointMarkerOptions.Size = 15;
                // Example: maxima already (6.5, 3) from cooling and venting target (6.2, 3.4)
                // gives (6.5, 3.4).
                xMaxValue = xMaxValue > xValue ? xMaxValue : xValue;
                yMaxValue = yMaxValue > yValue ? yMaxValue : yValue;
            }
            else
            {
                datumPoints.ShowInLegend = false;
                datumPoints.View.Color = Color.LimeGreen;
            }

            // A one-row table holds the single venting target.
            table = GeTableDataSchema("Target");
            row = table.NewRow();
            row[0] = xValue;
            row[1] = yValue;
            table.Rows.Add(row);
            datumPoints.DataSource = table.DefaultView;
            // With this add, the combined strategy's list holds 14 series.
            result.Add(datumPoints);
            //Venting mode End 
            return result;
        }
        /// <summary>
        /// Creates an empty table with two double columns, "x" then "y", used by every bound series
        /// in this class; callers fill rows by index, so the column order is what puts x at index 0
        /// and y at index 1.
        /// </summary>
        public DataTable GeTableDataSchema(string tableName)
        {
            // The name passed in only labels the table; series bind by column name, not table
            // name.
            DataTable table1 = new DataTable(tableName);

            // x
            DataColumn column1 = new DataColumn("x", typeof(Double));

            // Add the column to the DataTable Columns collection.
            table1.Columns.Add(column1);

            // y
            DataColumn column2 = new DataColumn("y", typeof(Double));

            // Add the column to the DataTable Columns collection.
            table1.Columns.Add(column2);
            // The returned table has no rows; each caller adds its own points.
            return table1;
        }
    }
}
