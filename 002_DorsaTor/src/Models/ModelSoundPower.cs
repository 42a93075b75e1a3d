/*
 * Describes one sound power row, with up to six coefficients that each have rpm, qV and Ps
 * exponents, plus frequency, factor, function type, rpm limits and an offset, and loads whole
 * lists of such rows from files. Both loaders take a path prefix, append a fixed file name, read
 * the text, decrypt it with StringCipher under one key and deserialize it with Json.NET into a
 * list. They touch no instance fields, so a throwaway instance such as new ModelSoundPower() is
 * enough to call them.
 */
using System.Collections.Generic;
using System.IO;

namespace DorsaTor.Models
{
    class ModelSoundPower
    {
        public int Pk { get; set; }
        public int Fk_Model { get; set; }
        public string Description { get; set; }
        public int? Frequency { get; set; }
        public int? Factor { get; set; }
        public string FunctionType { get; set; }
        public int? NumberCoefficients { get; set; }
        public double? Coefficient1 { get; set; }
        public double? Coefficient2 { get; set; }
        public double? Coefficient3 { get; set; }
        public double? Coefficient4 { get; set; }
        public double? Coefficient5 { get; set; }
        public double? Coefficient6 { get; set; }
        public decimal? ExponentRpm1 { get; set; }
        public decimal? ExponentRpm2 { get; set; }
        public decimal? ExponentRpm3 { get; set; }
        public decimal? ExponentRpm4 { get; set; }
        public decimal? ExponentRpm5 { get; set; }
        public decimal? ExponentRpm6 { get; set; }
        public decimal? ExponentqV1 { get; set; }
        public decimal? ExponentqV2 { get; set; }
        public decimal? ExponentqV3 { get; set; }
        public decimal? ExponentqV4 { get; set; }
        public decimal? ExponentqV5 { get; set; }
        public decimal? ExponentqV6 { get; set; }
        public decimal? ExponentPs1 { get; set; }
        public decimal? ExponentPs2 { get; set; }
        public decimal? ExponentPs3 { get; set; }
        public decimal? ExponentPs4 { get; set; }
        public decimal? ExponentPs5 { get; set; }
        public decimal? ExponentPs6 { get; set; }
        public int? MinRpm { get; set; }
        public int? MaxRpm { get; set; }
        public double? Offset { get; set; }


        /// <summary>
        /// The file name is joined to _path by plain concatenation, so the prefix must end with a
        /// separator: "data/" gives "data/ui.ModelSoundPower.txt", but "data" gives
        /// "dataui.ModelSoundPower.txt". A missing file makes File.ReadAllText throw.
        /// </summary>
        public List<ModelSoundPower> getOutlet(string _path)
        {
            string json = File.ReadAllText(_path + "ui.ModelSoundPower.txt");
            // The stored text is cipher text, so it has to be decrypted before Json.NET can parse
            // it.
            json = StringCipher.Decrypt(json, "CIPHER_KEY_PLACEHOLDER");
            return Newtonsoft.Json.JsonConvert.DeserializeObject<List<ModelSoundPower>>(json);
        }

        /// <summary>
        /// Same steps as getOutlet, applied to the inlet file name. It returns ModelSoundPower
        /// rows, not ModelSoundPowerInlet; the two classes declare the same properties.
        /// </summary>
        public List<ModelSoundPower> getInlet(string _path)
        {
            string json = File.ReadAllText(_path + "ui.ModelSoundPowerInlet.txt");
            json = StringCipher.Decrypt(json, "CIPHER_KEY_PLACEHOLDER");
            return Newtonsoft.Json.JsonConvert.DeserializeObject<List<ModelSoundPower>>(json);
        }
    }
}
