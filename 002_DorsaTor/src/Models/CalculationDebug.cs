/*
 * Tracks one calculation run for a model and a user: its criteria text, its type, a finished flag,
 * and optional start and finish times.
 */
using System;

namespace DorsaTor.Models;

internal class CalculationDebug
{
    public int Id { get; set; }

    public int ModelId { get; set; }

    public string Criteria { get; set; } = null!;

    public bool IsFinished { get; set; }

    public string? Type { get; set; }

    public DateTime? TimeStarted { get; set; }

    public DateTime? TimeFinished { get; set; }
    public int UserId { get; set; }
}
