/*
 * Efficiency data for one model: overall efficiency, measurement and efficiency categories, grade,
 * variable speed drive, power input, airflow, pressure drop, rotational speed and specific ratio.
 * The get method reads it as a list from an encrypted JSON file.
 */
using System.Collections.Generic;
using Newtonsoft.Json;
using System.IO;
using DorsaTor;

namespace DorsaTor.Models;

internal class ModelErpData
{
    public int Pk { get; set; }

    public int Fk_Model { get; set; }

    public decimal? OverallEfficiency { get; set; }

    public string? MeasurementCategory { get; set; }

    public string? EfficiencyCategory { get; set; }

    public decimal? EfficiencyGradeN { get; set; }

    public string? VariableSpeedDrive { get; set; }

    public decimal? PowerInput { get; set; }

    public int? AirFlow { get; set; }

    public int? PressureDrop { get; set; }

    public int? RotationalSpeed { get; set; }

    public decimal? SpecificRatio { get; set; }

    /// <summary>
    /// Joins _path and the file name directly, then decrypts the text before parsing it as JSON; a
    /// wrong passphrase or a damaged file makes the cipher throw before parsing starts.
    /// </summary>
    public List<ModelErpData> get(string _path)
    {
        string texto = File.ReadAllText(@_path + "ui.ModelErpData.txt");
        texto = StringCipher.Decrypt(texto, "DATA_FILE_PASSPHRASE");
        return JsonConvert.DeserializeObject<List<ModelErpData>>(texto);
    }
}
