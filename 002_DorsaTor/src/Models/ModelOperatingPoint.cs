/*
 * Operating point of a model: airflow with its minimum and maximum, minimum static pressure,
 * speed, power and two sound power values, all required decimals.
 */
namespace DorsaTor.Models;

internal class ModelOperatingPoint
{
    public int Pk { get; set; }

    public int FkModel { get; set; }

    public decimal AirFlow { get; set; }

    public decimal MinAirFlow { get; set; }

    public decimal MaxAirFlow { get; set; }

    public decimal MinStaticPressure { get; set; }

    public decimal Rpm { get; set; }

    public decimal Power { get; set; }

    public decimal SoundPower { get; set; }

    public decimal SoundPowerW { get; set; }
}
