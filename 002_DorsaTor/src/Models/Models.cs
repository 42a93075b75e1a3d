/*
 * One product model: code, type, connection diagram, impeller diameter, voltage, frequency, pole
 * count, standard compliance, dimensions and insert date, with keys to its series, material,
 * airflow direction and connection. Fk_ElectricalConnection and Fk_TypeOfConnection are strings,
 * while the other keys are ints. The get method loads every model from an encrypted JSON file, and
 * ComparisonModels and ModelAccessories hold the model's comparison and accessory links.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using System.IO;
using DorsaTor;

namespace DorsaTor.Models;

internal class Models
{
    public int Pk { get; set; }

    public string? Code { get; set; }

    public string? ModelType { get; set; }

    public string? ConnectionDiagram { get; set; }

    public int? ImpelerDiameter { get; set; }

    public string? OperatingVoltage { get; set; }

    public string? Frequency { get; set; }

    public int? NumberOfPoles { get; set; }

    public string? StandardCompliance { get; set; }

    public int Fk_ModelSerie { get; set; }

    public int? Fk_ImpelerMaterial { get; set; }

    public int? Fk_AirflowDirection { get; set; }

    public string? Fk_ElectricalConnection { get; set; }

    public string? Fk_TypeOfConnection { get; set; }

    public int? Height { get; set; }

    public int? Length { get; set; }

    public int? Width { get; set; }

    public DateTime? InsertDate { get; set; }

    /// <summary>
    /// Reads ui.Models.txt by plain concatenation with _path, decrypts it with StringCipher and
    /// deserializes it; no instance state is used, so a throwaway instance can call it.
    /// </summary>
    public List<Models> get(string _path)
    {
        string texto = File.ReadAllText(@_path + "ui.Models.txt");
        texto = StringCipher.Decrypt(texto, "DATA_FILE_PASSPHRASE");
        return JsonConvert.DeserializeObject<List<Models>>(texto);
    }

    public virtual ICollection<ComparisonModel> ComparisonModels { get; set; } = new List<ComparisonModel>();

    public virtual ICollection<ModelAccessory> ModelAccessories { get; set; } = new List<ModelAccessory>();

    public virtual ModelSeries FkModelSerieNavigation { get; set; } = null!;
}
