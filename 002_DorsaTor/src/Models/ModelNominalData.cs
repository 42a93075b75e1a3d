/*
 * Nominal ratings of a model: phase, connection, voltage and voltage range, frequency, input power
 * and current, speed, capacitor, ambient limits, protection and insulation class, weight and
 * Kvalue. The get method loads every row as a list from an encrypted JSON file.
 */
using System.Collections.Generic;
using Newtonsoft.Json;
using System.IO;
using DorsaTor;

namespace DorsaTor.Models;

internal class ModelNominalData
{
    public int Pk { get; set; }

    public int Fk_Model { get; set; }

    public int Phase { get; set; }

    public string Connection { get; set; } = null!;

    public int NominalVoltage { get; set; }

    public string? NominalVoltageRange { get; set; }

    public int Frequency { get; set; }

    public int InputPower { get; set; }

    public string InputCurrent { get; set; } = null!;

    public int NominalSpeed { get; set; }

    public decimal? Capacitor { get; set; }

    public string MinAmbient { get; set; } = null!;

    public int? MaxAmbient { get; set; }

    public string ProtectionClass { get; set; } = null!;

    public int InsulationClass { get; set; }

    public decimal Weight { get; set; }

    public int? Kvalue { get; set; }

    /// <summary>
    /// The file is read from _path plus the file name, decrypted and deserialized. InputCurrent and
    /// MinAmbient are strings here. If the JSON leaves out a non-nullable number such as Phase,
    /// that number stays at zero.
    /// </summary>
    public List<ModelNominalData> get(string _path)
    {
        string texto = File.ReadAllText(@_path + "ui.ModelNominalData.txt");
        texto = StringCipher.Decrypt(texto, "DATA_FILE_PASSPHRASE");
        return JsonConvert.DeserializeObject<List<ModelNominalData>>(texto);
    }
}
