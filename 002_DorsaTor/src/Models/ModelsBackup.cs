/*
 * Holds every scalar column of Models, with the key names written without underscores
 * (FkModelSerie rather than Fk_ModelSerie), but it has no navigation properties and no file
 * loader, so it carries plain values only.
 */
using System;

namespace DorsaTor.Models;

internal class ModelsBackup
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

    public int FkModelSerie { get; set; }

    public int? FkImpelerMaterial { get; set; }

    public int? FkAirflowDirection { get; set; }

    public string? FkElectricalConnection { get; set; }

    public string? FkTypeOfConnection { get; set; }

    public int? Height { get; set; }

    public int? Length { get; set; }

    public int? Width { get; set; }

    public DateTime? InsertDate { get; set; }
}
