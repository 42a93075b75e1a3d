/*
 * Datasheet inputs a user saved for one model: airflow, static pressure, altitude, pressure,
 * density, humidity, temperature, distance, dynamic pressure, fan position, power and speed. Each
 * input is nullable, so a partial set can be stored. The three Type flags are nullable booleans,
 * so each can be true, false or unset.
 */
using System;

namespace DorsaTor.Models;

internal class Datasheet
{
    public int Pk { get; set; }

    public int FkUser { get; set; }

    public int FkModel { get; set; }

    public int? Airflow { get; set; }

    public int? StaticPressure { get; set; }

    public int? Altitude { get; set; }

    public int? Pressure { get; set; }

    public decimal? Density { get; set; }

    public int? Humidity { get; set; }

    public decimal? Temperature { get; set; }

    public int? Distance { get; set; }

    public decimal? DynamicPressure { get; set; }

    public int? FanPosition { get; set; }

    public decimal? Power { get; set; }

    public int? Rpm { get; set; }

    public bool? TypeOctave { get; set; }

    public bool? TypePower { get; set; }

    public bool? TypeWeighted { get; set; }

    public DateTime CreatedDate { get; set; }
}
