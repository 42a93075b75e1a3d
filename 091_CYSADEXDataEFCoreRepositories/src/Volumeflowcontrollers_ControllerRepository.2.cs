/*
 * Reads controller rows through the shared base repository and exposes them as the Legacy model
 * type. Filters are built as IWhereCondition trees. GetCondition maps a column name to one
 * equality test. The two lookup methods normalise a series string, turn it into a Column enum
 * member, and combine it with Dreh_moment, Inak and other column tests in an AndCondition. That
 * tree goes to Where, so the base class turns the conditions into the actual query.
 */
namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Implementations;
    using DataConditions.Interfaces;
    using CYSADEX.Data.Models;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Linq.Expressions;
    using Volumeflowcontrollers_ControllerLegacy = Models.Volumeflowcontrollers_ControllerLegacy;

    public class Volumeflowcontrollers_ControllerRepository : BaseRepository<Volumeflowcontrollers_Controller>, IVolumeflowcontrollers_ControllerRepository
    {
        public Volumeflowcontrollers_ControllerRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Hides the base GetAll so callers of this class get rows typed as the Legacy model; the
        /// base call does the reading.
        /// </summary>
        public new IEnumerable<Volumeflowcontrollers_ControllerLegacy> GetAll()
        {
            return base.GetAll();
        }

        /// <summary>
        /// Hides the base Where in the same way; every lookup below goes through it.
        /// </summary>
        public new IEnumerable<Volumeflowcontrollers_ControllerLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Turns a column name into an equality condition. Enum.TryParse matches Column member
        /// names case-sensitively and also accepts numeric strings. Any other name throws an
        /// ArgumentException without a message.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            Volumeflowcontrollers_ControllerLegacy.Column column;
            var res = Enum.TryParse(fieldName, out column);

            if (!res) throw new ArgumentException();

            return new EqualCondition(column, value);
        }

        /// <summary>
        /// Finds the row with the lowest Dreh_moment that passes the series, Bedienteil,
        /// Geraetefunktion, torque and Inak tests, plus the Stellantrieb test when Actuator is not
        /// empty. First throws InvalidOperationException when nothing matches, and a null Serie or
        /// DeviceFunction throws before any query runs.
        /// </summary>
        public Volumeflowcontrollers_ControllerLegacy GetCoefficients(string Serie, string ControlComponent, string DeviceFunction, int minTorque, string Actuator = "")
        {
            string DeviceFunction_Ergebnis = "";
            // The series must end up as a Column member name: hyphens are removed and the text is
            // upper-cased, e.g. "vm-rk" becomes "VMRK".
            Serie = Serie.Replace("-", "").ToUpper();
            // Every "EX" is turned back into "Ex", e.g. "tvr-ex" → "TVREX" → "TVREx", so
            // Enum.Parse below sees that spelling.
            if (Serie.Contains("EX"))
            {
                Serie = Serie.Replace("EX", "Ex");
            }

            // The device function value is decided by rules where later ones override earlier
            // ones. "ABCD" gives "AB", any two-character value gives "V", and a value shorter than
            // two characters leaves it empty.
            if (DeviceFunction.Length > 2)
            {
                DeviceFunction_Ergebnis = DeviceFunction.Substring(0, 2);
            }

            if (DeviceFunction.Length == 2)
            {
                DeviceFunction_Ergebnis = "V";
            }

            // For these four series the value becomes "M", whatever the device function was.
            if (new string[] { "VMLK", "VMR", "VMRK", "VME" }.Contains(Serie))
            {
                DeviceFunction_Ergebnis = "M";
            }

            // With Bedienteil "ELAB" on those same series, the whole unshortened DeviceFunction is
            // used instead, overriding the "M" above.
            if (ControlComponent == "ELAB" && new string[] { "VMLK", "VMR", "VMRK", "VME" }.Contains(Serie))
            {
                DeviceFunction_Ergebnis = DeviceFunction;
            }


            IWhereCondition iwhere;
            // Only an exactly empty Actuator drops the Stellantrieb test; otherwise both branches
            // build the same five conditions.
            if (Actuator == "")
            {
                // Enum.Parse throws ArgumentException when the normalised series is not a Column
                // member; the series column itself must hold "x".
                iwhere = new AndCondition(new EqualCondition((Volumeflowcontrollers_ControllerLegacy.Column)Enum.Parse(typeof(Volumeflowcontrollers_ControllerLegacy.Column), Serie), "x"),
                                                     new EqualCondition(Volumeflowcontrollers_ControllerLegacy.Column.Bedienteil, (IConvertible)ControlComponent),
                                                     new LikeCondition(Volumeflowcontrollers_ControllerLegacy.Column.Geraetefunktion, DeviceFunction_Ergebnis, LikePlaceholder.Right),
                                                     new GreaterThanCondition(Volumeflowcontrollers_ControllerLegacy.Column.Dreh_moment, minTorque, true),
                                                     new EqualCondition(Volumeflowcontrollers_ControllerLegacy.Column.Inak, "1"));
            }
            else
            {
                iwhere = new AndCondition(new EqualCondition((Volumeflowcontrollers_ControllerLegacy.Column)Enum.Parse(typeof(Volumeflowcontrollers_ControllerLegacy.Column), Serie), "x"),
                                                     new EqualCondition(Volumeflowcontrollers_ControllerLegacy.Column.Bedienteil, (IConvertible)ControlComponent),
                                                     new LikeCondition(Volumeflowcontrollers_ControllerLegacy.Column.Geraetefunktion, DeviceFunction_Ergebnis, LikePlaceholder.Right),
                                                     new GreaterThanCondition(Volumeflowcontrollers_ControllerLegacy.Column.Dreh_moment, minTorque, true),
                                                     new EqualCondition(Volumeflowcontrollers_ControllerLegacy.Column.Inak, "1"),
                                                     new EqualCondition(Volumeflowcontrollers_ControllerLegacy.Column.Stellantrieb, (IConvertible)Actuator));
            }


            // Sorting ascending by Dreh_moment and taking the first row picks the lowest torque
            // among the matches.
            var ressult = Where(iwhere).OrderBy(s => s.Dreh_moment).First();
            return ressult;
        }

        /// <summary>
        /// Returns every row for the series whose Dreh_moment passes the minTorque test and whose
        /// Inak is "1", with no ordering applied.
        /// </summary>
        public IEnumerable<Volumeflowcontrollers_ControllerLegacy> GetControlComponentsByTorque(string Serie, string DeviceFunction, int minTorque)
        {
            // Only hyphens are removed here, with no upper-casing or "EX" handling, so the series
            // must already be spelled as its Column member or Enum.Parse throws.
            Serie = Serie.Replace("-", "");

            IWhereCondition iwhere = new AndCondition(new EqualCondition((Volumeflowcontrollers_ControllerLegacy.Column)Enum.Parse(typeof(Volumeflowcontrollers_ControllerLegacy.Column), Serie), "x"),
                                                     new GreaterThanCondition(Volumeflowcontrollers_ControllerLegacy.Column.Dreh_moment, minTorque, true),
                                                     new EqualCondition(Volumeflowcontrollers_ControllerLegacy.Column.Inak, "1"));
            var ressult = Where(iwhere);
            return ressult;
        }
    }
}
