/*
 * Repository for volume-flow controller rows that adds series- and torque-based lookups on top of
 * BaseRepository's generic querying. Both lookups assemble an AndCondition from the condition
 * classes and run it through the class's own Where. Each series is a column of its own, and a row
 * belongs to a series when that column holds "x". GetCondition turns a column name into an
 * equality filter for callers that only have field names as strings.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using Microsoft.EntityFrameworkCore;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Volumeflowcontrollers_ControllerRepository : BaseRepository<Volumeflowcontrollers_Controller>, IVolumeflowcontrollers_ControllerRepository
    {
        public Volumeflowcontrollers_ControllerRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        #region overrides

        public new IEnumerable<Volumeflowcontrollers_ControllerLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<Volumeflowcontrollers_ControllerLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Maps the field name onto a Column enum member. An unknown name throws ArgumentException,
        /// and since Enum.TryParse is case-sensitive here, "anbauteil" would fail where "Anbauteil"
        /// succeeds.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            Volumeflowcontrollers_ControllerLegacy.Column columnEnum;
            var success = Enum.TryParse(fieldName, out columnEnum);
            if (!success) throw new ArgumentException();

            return new EqualCondition(columnEnum, value);
        }
        #endregion //overrides

        #region additional methods

        /// <summary>
        /// Picks the single matching active controller with the smallest Dreh_moment. Serie selects
        /// the series column, ControlComponent filters Anbauteil, a derived actuator type is
        /// LIKE-matched against the measurement column, torque must pass minTorque, and a non-empty
        /// Actuator also filters Typ1.
        /// </summary>
        public Volumeflowcontrollers_ControllerLegacy GetCoefficients(string Serie, string ControlComponent, string DeviceFunction, int minTorque, string Actuator = "")
        {
            string Actuatortype = "";
            // Normalises Serie to the enum's spelling, for example "vm-ex" becomes "VMEX" and then
            // "VMEx". Without this step Enum.Parse below would not find the column.
            Serie = Serie.Replace("-", "");
            Serie = Serie.ToUpper();

            if (Serie.Contains("EX"))
            {
                Serie = Serie.Replace("EX", "Ex");
            }

            // The actuator type comes from DeviceFunction's length: "PD10" gives "PD", any
            // two-character value gives "V", and a shorter value leaves it empty.
            if (DeviceFunction.Length > 2)
            {
                Actuatortype = DeviceFunction.Substring(0,2);
            }

            if (DeviceFunction.Length == 2)
            {
                Actuatortype = "V";
            }

            // These series override the length-based value with "M".
            if (new[] { "VMLK", "VMR", "VMRK", "VME" }.Contains(Serie))
            {
                Actuatortype = "M";
            }

            // For these same series with ELAB, the whole DeviceFunction is used, so the "M" set
            // above never applies to them. ControlComponent is compared case-sensitively because
            // only Serie was uppercased.
            if (ControlComponent == "ELAB" && new[] { "VMLK", "VMR", "VMRK", "VME" }.Contains(Serie))
            {
                Actuatortype = DeviceFunction;
            }

            IWhereCondition condition;
            // The two branches build the same condition, except that the second one adds Typ1 ==
            // Actuator.
            if (Actuator == "")
            {
                // Enum.Parse throws ArgumentException when the normalised Serie names no column.
                condition = new AndCondition(
                    new EqualCondition((Volumeflowcontrollers_ControllerLegacy.Column) Enum.Parse(typeof(Volumeflowcontrollers_ControllerLegacy.Column), Serie), "x"),
                    new EqualCondition(Volumeflowcontrollers_ControllerLegacy.Column.Anbauteil, ControlComponent),
                    new LikeCondition(Volumeflowcontrollers_ControllerLegacy.Column.V_Volumenstrom_PD_Kanaldruck_PR_Raumdruck_M_Messeinrichtung, Actuatortype,
                        LikePlaceholder.Right),
                    new GreaterThanCondition(Volumeflowcontrollers_ControllerLegacy.Column.Dreh_moment, minTorque, true),
                    new EqualCondition(Volumeflowcontrollers_ControllerLegacy.Column.CYSADEXActive, "1")
                );
            }
            else
            {
                condition = new AndCondition(
                    new EqualCondition((Volumeflowcontrollers_ControllerLegacy.Column) Enum.Parse(typeof(Volumeflowcontrollers_ControllerLegacy.Column), Serie), "x"),
                    new EqualCondition(Volumeflowcontrollers_ControllerLegacy.Column.Anbauteil, ControlComponent),
                    new LikeCondition(Volumeflowcontrollers_ControllerLegacy.Column.V_Volumenstrom_PD_Kanaldruck_PR_Raumdruck_M_Messeinrichtung, Actuatortype,
                        LikePlaceholder.Right),
                    new GreaterThanCondition(Volumeflowcontrollers_ControllerLegacy.Column.Dreh_moment, minTorque, true),
                    new EqualCondition(Volumeflowcontrollers_ControllerLegacy.Column.CYSADEXActive, "1"),
                    new EqualCondition(Volumeflowcontrollers_ControllerLegacy.Column.Typ1, Actuator)
                );
            }

            // Sorting by Dreh_moment ascending makes First return the weakest controller that
            // still qualifies. If nothing matches, First throws InvalidOperationException.
            return Where(condition).OrderBy(s => s.Dreh_moment).First();
        }

        public IEnumerable<Volumeflowcontrollers_ControllerLegacy> GetControlComponentsByTorque(string Serie, string DeviceFunction, int minTorque)
        {
            // Only hyphens are removed here, with no uppercasing or "Ex" rewrite. Serie must
            // therefore already match the column name's case, or Enum.Parse throws.
            Serie = Serie.Replace("-", "");

            var condition = new AndCondition(
                new EqualCondition((Volumeflowcontrollers_ControllerLegacy.Column)Enum.Parse(typeof(Volumeflowcontrollers_ControllerLegacy.Column), Serie), "x"),
                new GreaterThanCondition(Volumeflowcontrollers_ControllerLegacy.Column.Dreh_moment, minTorque, true),
                new EqualCondition(Volumeflowcontrollers_ControllerLegacy.Column.CYSADEXActive, "1")
            );

            return Where(condition);
        }
        #endregion //additional methods
    }
}
