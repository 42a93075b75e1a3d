/*
 * Looks up rows of the controller table. Both custom lookups turn a series name into a column that
 * must hold "x", add a minimum torque and an active flag of "1", and pass the combined condition
 * to Where. Where reads the rows through a connection from the base repository. GetCondition turns
 * a field name into a single equality condition.
 */
namespace CYSADEX.Data.DataAccess.Implementations
{
    using System;
    using System.Collections.Generic;
    using System.Data.Common;
    using System.Linq;
    using DataConditions.Implementations;
    using DataConditions.Interfaces;
    using Interfaces;
    using Models;

    public class Volumeflowcontrollers_ControllerRepository :
        Repository<Volumeflowcontrollers_ControllerLegacy>, IVolumeflowcontrollers_ControllerRepository
    {
        public Volumeflowcontrollers_ControllerLegacy GetCoefficients(string Serie, string ControlComponent, string DeviceFunction, int minTorque, string Actuator = "")
        {
            string DeviceFunctionCondition = "";

            // Example: "tvr-ex" becomes "TVREX" here and "TVREx" on the next line. The result must
            // match a Column name exactly, because Enum.Parse is case-sensitive and throws
            // ArgumentException for an unknown name.
            Serie = Serie.Replace("-", "").ToUpper();

            if (Serie.Contains("EX")) Serie = Serie.Replace("EX", "Ex");

            // A value longer than two characters keeps its first two (for example "PDR" gives
            // "PD"), exactly two gives "V", and a shorter one leaves the empty string.
            if (DeviceFunction.Length > 2) DeviceFunctionCondition = DeviceFunction.Substring(0, 2);
            if (DeviceFunction.Length == 2) DeviceFunctionCondition = "V";


            IWhereCondition whereConditions = new AndCondition(
                new EqualCondition((Volumeflowcontrollers_ControllerLegacy.Column)Enum.Parse(typeof(Volumeflowcontrollers_ControllerLegacy.Column), Serie), "x"),
                new EqualCondition(Volumeflowcontrollers_ControllerLegacy.Column.Anbauteil, ControlComponent),
                new LikeCondition(Volumeflowcontrollers_ControllerLegacy.Column.V_Volumenstrom_PD_Kanaldruck_PR_Raumdruck_M_Messeinrichtung, DeviceFunctionCondition, LikePlaceholder.Both),
                new GreaterThanCondition(Volumeflowcontrollers_ControllerLegacy.Column.Dreh_moment, minTorque, true),
                new EqualCondition(Volumeflowcontrollers_ControllerLegacy.Column.CYSADEXActive, "1")
                );

            // Sorting by Dreh_moment ascending picks the smallest torque that passes the filter.
            // First throws InvalidOperationException when no row matches.
            return Where(whereConditions).OrderBy(i => i.Dreh_moment).ToList().First();

        }

        public IEnumerable<Volumeflowcontrollers_ControllerLegacy> GetControlComponentsByTorque(string Serie, string DeviceFunction, int minTorque)
        {
            // Only hyphens are removed, without the case changes of GetCoefficients, so "TVR-Ex"
            // must already produce the exact Column name "TVREx".
            Serie = Serie.Replace("-", "");

            IWhereCondition whereConditions = new AndCondition(
                new EqualCondition((Volumeflowcontrollers_ControllerLegacy.Column)Enum.Parse(typeof(Volumeflowcontrollers_ControllerLegacy.Column), Serie), "x"),
                new GreaterThanCondition(Volumeflowcontrollers_ControllerLegacy.Column.Dreh_moment, minTorque, true),
                new EqualCondition(Volumeflowcontrollers_ControllerLegacy.Column.CYSADEXActive, "1")
                );

            return Where(whereConditions).ToList();

        }

        public override IEnumerable<Volumeflowcontrollers_ControllerLegacy> GetAll()
        {
            return Volumeflowcontrollers_ControllerLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<Volumeflowcontrollers_ControllerLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return Volumeflowcontrollers_ControllerLegacy.GetList(whereCondition, conn);
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            Volumeflowcontrollers_ControllerLegacy.Column column;
            // Enum.TryParse is case-sensitive here and also accepts numeric strings, so "5" parses
            // even if no column has that value. Any other name throws an ArgumentException with no
            // message.
            if (!Enum.TryParse(fieldName, out column))
            {
                throw new ArgumentException();
            }

            return new EqualCondition(column, value);
        }
    }
}
