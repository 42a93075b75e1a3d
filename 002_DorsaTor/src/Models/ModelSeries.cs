/*
 * Series within a range that FK_ModelRange names, with a sort Order, a State flag, an image and a
 * link, and holding its Models; get reads every series in one pass from an encrypted JSON file.
 */
using System.Collections.Generic;
using Newtonsoft.Json;
using System.IO;
using DorsaTor;

namespace DorsaTor.Models;

internal class ModelSeries
{
    public int Pk { get; set; }

    public string Name { get; set; } = null!;

    public string TranslationCode { get; set; } = null!;

    public string? Description { get; set; }

    public int Order { get; set; }

    public string? Image { get; set; }

    public bool State { get; set; }

    public string? Link { get; set; }

    public int FK_ModelRange { get; set; }

    /// <summary>
    /// Joins _path and the file name by concatenation, decrypts the text and deserializes it; Order
    /// is a plain int, so an entry that lacks it in the JSON reads as zero.
    /// </summary>
    public List<ModelSeries> get(string _path)
    {
        string texto = File.ReadAllText(@_path + "ui.ModelSeries.txt");
        texto = StringCipher.Decrypt(texto, "DATA_FILE_PASSPHRASE");
        return JsonConvert.DeserializeObject<List<ModelSeries>>(texto);
    }

    public virtual ICollection<Models> Models { get; set; } = new List<Models>();

    public virtual ModelRange FkModelRangeNavigation { get; set; } = null!;
}
