namespace DorsaTor.Models;

/// <summary>
/// Airflow direction lookup record; the text is required.
/// </summary>
internal class ModelAirflowDirection
{
    public int Pk { get; set; }

    public string AirflowDirection { get; set; } = null!;
}
