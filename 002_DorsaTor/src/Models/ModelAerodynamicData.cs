/*
 * Aerodynamic curve data for a model at a given speed: a function type, a frequency, a polynomial
 * order, up to ten nullable coefficients, and the minimum and maximum for X and Y. The get method
 * loads every row at once from an encrypted text file: it decrypts the text with StringCipher and
 * then parses the JSON into a list.
 */
using System.Collections.Generic;
using Newtonsoft.Json;
using System.IO;
using DorsaTor;

namespace DorsaTor.Models;

internal class ModelAerodynamicData
{
    public int Pk { get; set; }

    public int Fk_Model { get; set; }

    public string? Name { get; set; }

    public int? Rpm { get; set; }

    public string? Description { get; set; }

    public string? FunctionType { get; set; }

    public string? Frequency { get; set; }

    public int? PolynomialOrder { get; set; }

    public double? Coefficient1 { get; set; }

    public double? Coefficient2 { get; set; }

    public double? Coefficient3 { get; set; }

    public double? Coefficient4 { get; set; }

    public double? Coefficient5 { get; set; }

    public double? Coefficient6 { get; set; }

    public double? Coefficient7 { get; set; }

    public double? Coefficient8 { get; set; }

    public double? Coefficient9 { get; set; }

    public double? Coefficient10 { get; set; }

    public decimal? MinY { get; set; }

    public decimal? MaxY { get; set; }

    public decimal? MinX { get; set; }

    public decimal? MaxX { get; set; }

    /// <summary>
    /// _path is joined to the file name by plain concatenation, so it must end with a directory
    /// separator. The call throws if the file is missing or decryption fails. No instance state is
    /// used, so any instance can call it.
    /// </summary>
    public List<ModelAerodynamicData> get(string _path)
    {
        string texto = File.ReadAllText(@_path + "ui.ModelAerodynamicData.txt");
        texto = StringCipher.Decrypt(texto, "DATA_FILE_PASSPHRASE");
        return JsonConvert.DeserializeObject<List<ModelAerodynamicData>>(texto);
    }
}
