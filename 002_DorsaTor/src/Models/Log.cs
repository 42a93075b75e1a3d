/*
 * Log entry for one user action; its input data and message are required text and its date is
 * optional.
 */
using System;

namespace DorsaTor.Models;

internal class Log
{
    public int Pk { get; set; }

    public int UserId { get; set; }

    public string Action { get; set; } = null!;

    public DateTime? Date { get; set; }

    public string InputData { get; set; } = null!;

    public string Message { get; set; } = null!;
}
