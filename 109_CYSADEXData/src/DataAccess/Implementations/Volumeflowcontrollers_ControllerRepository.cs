/*
 * Selects controller rows for a series: the column named after the series must hold "x", the row
 * must be flagged CYSADEXActive "1", and its torque must meet a minimum. GetCoefficients also
 * filters by component and device function and returns the lowest-torque match.
 * GetControlComponentsByTorque returns every match. Queries go through Where, which takes a
 * connection from the base repository and calls the model's static GetList.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.Common;

using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;

using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
    #region Model
    public class Volumeflowcontrollers_ControllerRepository : Repository< Volumeflowcontrollers_ControllerLegacy>, IVolumeflowcontrollers_ControllerRepository
    {
        public Volumeflowcontrollers_ControllerLegacy GetCoefficients(string Serie, string ControlComponent, string DeviceFunction, int minTorque, string Actuator = "")
        {
            string V = "";
            // Removes hyphens and upper-cases, then restores "Ex". For example, "tvr-ex" becomes
            // "TVREX" and then "TVREx", which must be a Column enum name. Otherwise Enum.Parse
            // throws ArgumentException.
            Serie = Serie.Replace("-", "").ToUpper();

            if (Serie.Contains("EX"))
            {
                Serie = Serie.Replace("EX", "Ex");
            }

            // Derives the LIKE pattern from DeviceFunction. "VAV" gives "VA", a two-character
            // value gives "V", and anything shorter than two characters leaves "".
            if (DeviceFunction.Length > 2)
            {
                V = DeviceFunction.Substring(0, 2);
            }

            if (DeviceFunction.Length == 2)
            {
                V = "V";
            }

            IWhereCondition queryConditions = new AndCondition(
                new EqualCondition((Volumeflowcontrollers_ControllerLegacy.Column)Enum.Parse(typeof(Volumeflowcontrollers_ControllerLegacy.Column), Serie), "x"),
                new EqualCondition(Volumeflowcontrollers_ControllerLegacy.Column.Anbauteil, ControlComponent),
                new LikeCondition(Volumeflowcontrollers_ControllerLegacy.Column.V_Volumenstrom_PD_Kanaldruck_PR_Raumdruck_M_Messeinrichtung, V, LikePlaceholder.Both),
                new GreaterThanCondition(Volumeflowcontrollers_ControllerLegacy.Column.Dreh_moment, minTorque, true),
                new EqualCondition(Volumeflowcontrollers_ControllerLegacy.Column.CYSADEXActive, "1")
            );

            // Sorting ascending by Dreh_moment makes First pick the row with the smallest
            // qualifying torque. If nothing matches, First throws InvalidOperationException.
            return Where(queryConditions).OrderBy(i => i.Dreh_moment).ToList().First();
        }

        public IEnumerable<Volumeflowcontrollers_ControllerLegacy> GetControlComponentsByTorque(string Serie, string DeviceFunction, int minTorque)
        {
            // Only hyphens are removed. There is no upper-casing and no "Ex" fix-up, so Serie must
            // already match a Column name's case or Enum.Parse throws.
            Serie = Serie.Replace("-", "");

            IWhereCondition queryConditions = new AndCondition(
                new EqualCondition((Volumeflowcontrollers_ControllerLegacy.Column)Enum.Parse(typeof(Volumeflowcontrollers_ControllerLegacy.Column), Serie), "x"),
                new GreaterThanCondition(Volumeflowcontrollers_ControllerLegacy.Column.Dreh_moment, minTorque, true),
                new EqualCondition(Volumeflowcontrollers_ControllerLegacy.Column.CYSADEXActive, "1")
            );

            return Where(queryConditions).ToList();
        }

        public override IEnumerable<Volumeflowcontrollers_ControllerLegacy> GetAll()
        {
            DbConnection conn = CreateConnection();
            return Volumeflowcontrollers_ControllerLegacy.GetList(conn);
        }

        public override IEnumerable<Volumeflowcontrollers_ControllerLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return Volumeflowcontrollers_ControllerLegacy.GetList(whereCondition, conn);
        }

        /// <summary>
        /// Case-sensitive parse. A numeric string also succeeds, and any other unknown name throws
        /// ArgumentException.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            Models.Volumeflowcontrollers_ControllerLegacy.Column result;
            if (!Enum.TryParse<Models.Volumeflowcontrollers_ControllerLegacy.Column>(fieldName, out result))
            {
                throw new ArgumentException();
            }

            return new EqualCondition(result, value);
        }
    }
    #endregion
}
