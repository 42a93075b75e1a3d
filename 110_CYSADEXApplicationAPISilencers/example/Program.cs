// Example of a program that calls the silencer calculation API: Init on the folder of the program's
// files (the database beside them), then the calculations of a splitter silencer and, by order code,
// the values and the delivered parts of two silencers; then the same over two generic silencers.
using System;

namespace CYSADEX.Application.API.Silencers.Example
{
    public static class Program
    {
        public static void Main()
        {
            ISilencersService silencers = new SilencersService();
            silencers.Init(AppDomain.CurrentDomain.BaseDirectory);

            // Splitter silencer MSA: 200 mm splitters, 100 mm slots, 1200 x 600 x 1500 mm, 1000 l/s.
            Console.WriteLine("Pressure drop [Pa]: " + silencers.CalculateAirPressureDrop("MSA", 1000, 200, 100, 1200, 600, 1500).ToString("0.0"));
            Console.WriteLine("Insertion loss 63 Hz..8 kHz [dB]: " + string.Join(" ", Array.ConvertAll(silencers.CalulateInsertionLoss("MSA200", 200, 100, 1500), d => d.ToString("0.0"))));
            Console.WriteLine("Weight [kg]: " + silencers.CalculateWeight("MSA200", 200, 100, 4, 1200, 600, 1500, true, false, false).ToString("0.0"));

            foreach (var orderCode in new[] { "MSA200-100-4-PL/1200x600x1500", "MKA200-100-6-F/2600x2000x1800" })
            {
                string message = null;
                var values = silencers.GetSpecificSilencerByOrderCode(orderCode, double.NaN, double.NaN, 1000, ref message);
                Console.WriteLine(orderCode + ": " + string.Join(" ", Array.ConvertAll(values, d => d.ToString("0.#"))) + message);
#pragma warning disable 618
                string[] codes = null, accessories = null;
                int[] amounts = null, accessoryAmounts = null;
                silencers.TryGetSplitOrdercodes(orderCode, double.NaN, double.NaN, ref codes, ref amounts, ref accessories, ref accessoryAmounts);
#pragma warning restore 618
                for (var i = 0; i < codes.Length; i++) Console.WriteLine("  " + amounts[i] + " x " + codes[i]);
                for (var i = 0; i < accessories.Length; i++) Console.WriteLine("  " + accessoryAmounts[i] + " x accessory " + accessories[i]);
            }

            // The same interface over the generic splitter silencers MS-2014 and XS-2014 (volume flow in m³/h).
            ISilencersService generic = new GenericSilencers.GenericSilencersService();
            generic.Init(AppDomain.CurrentDomain.BaseDirectory);
            Console.WriteLine("MS-2014 pressure drop at 1800, 3600, 7200 m³/h [Pa]: " + string.Join(" ", Array.ConvertAll(new double[] { 1800, 3600, 7200 }, q => generic.CalculateAirPressureDrop("MS-2014", q, 200, 100, 600, 600, 1000).ToString("0.0"))));
            Console.WriteLine("MS-2014 insertion loss, 100 mm splitters [dB]: " + string.Join(" ", Array.ConvertAll(generic.CalulateInsertionLoss("MS-2014", 100, 100, 1500), d => d.ToString("0.0"))));
            Console.WriteLine("MS-2014 insertion loss, 200 mm splitters [dB]: " + string.Join(" ", Array.ConvertAll(generic.CalulateInsertionLoss("MS-2014", 200, 100, 1500), d => d.ToString("0.0"))));
            Console.WriteLine("MS200 weight [kg]: " + generic.CalculateWeight("MS200", 200, 100, 4, 1200, 600, 1500, false, false, false).ToString("0.0"));
            foreach (var orderCode in new[] { "MS-F/1200x600x1500/4x200/P", "XS-L/1800x900x1500/6x200/W" })
            {
                string message = null;
                var values = generic.GetSpecificSilencerByOrderCode(orderCode, double.NaN, double.NaN, 3600, ref message);
                Console.WriteLine(orderCode + ": " + string.Join(" ", Array.ConvertAll(values, d => d.ToString("0.#"))) + message);
#pragma warning disable 618
                string[] codes = null, accessories = null;
                int[] amounts = null, accessoryAmounts = null;
                generic.TryGetSplitOrdercodes(orderCode, double.NaN, double.NaN, ref codes, ref amounts, ref accessories, ref accessoryAmounts);
#pragma warning restore 618
                for (var i = 0; i < codes.Length; i++) Console.WriteLine("  " + amounts[i] + " x " + codes[i]);
            }
        }
    }
}
