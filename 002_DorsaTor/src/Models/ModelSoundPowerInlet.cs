/*
 * Holds the same sound power row shape as ModelSoundPower and adds a loader for the inlet list.
 * Its get method reads ui.ModelSoundPowerInlet.txt under a caller-given prefix and hands the text
 * straight to Json.NET with no decryption step. ModelSoundPower.getInlet reads the same file name
 * but decrypts it first.
 */
using System.Collections.Generic;
using System.IO;

namespace DorsaTor.Models
{
    class ModelSoundPowerInlet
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
        /// It uses no instance state, so any instance can load the list. The prefix is concatenated
        /// directly, so "data/" yields "data/ui.ModelSoundPowerInlet.txt". Text that is not valid
        /// JSON makes deserialization throw.
        /// </summary>
        public List<ModelSoundPowerInlet> get(string _path)
        {
            string json = File.ReadAllText(_path + "ui.ModelSoundPowerInlet.txt");
            return Newtonsoft.Json.JsonConvert.DeserializeObject<List<ModelSoundPowerInlet>>(json);
        }
    }
}
