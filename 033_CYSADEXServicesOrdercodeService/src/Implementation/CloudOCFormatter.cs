/*
 * Extends OCFormatter with a system of units that can be changed later and defaults to SI. It also
 * fills two parallel static three-slot tables once, before the type is first used.
 */
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services.Impl.Adapter;

namespace CYSADEX.Services.OrdercodeService.Implementation
{
    public class CloudOCFormatter:OCFormatter, IOCFormatter
    {
        /// <summary>
        /// Indexed in parallel with toStringConversionTable: the same index gives the OptionUnit
        /// for that text key.
        /// </summary>
        private static OptionUnit[] toUnitConversionTable;
        private static string[] toStringConversionTable;
        private CYSADEXSystemOfUnits _systemOfUnits;

        /// <summary>
        /// SI applies when no argument is passed; the SystemOfUnits setter can replace it
        /// afterwards.
        /// </summary>
        public CloudOCFormatter(CYSADEXSystemOfUnits systemOfUnits=CYSADEXSystemOfUnits.SI)
        {
            this._systemOfUnits = systemOfUnits;
        }

        public override CYSADEXSystemOfUnits SystemOfUnits
        {
            get
            {
                return this._systemOfUnits;
            }
            set
            {
                this._systemOfUnits = value;
            }
        }

        /// <summary>
        /// Runs once, before first access to the type; indices 1 and 2 hold identical
        /// cubic-meter-per-hour entries.
        /// </summary>
        static CloudOCFormatter()
        {
            toUnitConversionTable = new OptionUnit[3];
            toStringConversionTable = new string[3];
            toStringConversionTable[0] = "l_s";
            toStringConversionTable[1] = "m3_h";
            toStringConversionTable[2] = "m3_h";
            toUnitConversionTable[0] = OptionUnit.LiterPerSek;
            toUnitConversionTable[1] = OptionUnit.CubicMeterPerHour;
            toUnitConversionTable[2] = OptionUnit.CubicMeterPerHour;
        }
    }
}
