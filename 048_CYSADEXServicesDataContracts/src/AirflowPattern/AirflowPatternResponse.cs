/*
 * Plain response types for an airflow pattern calculation, carrying no data contract attributes.
 * AirflowPatternResponse is itself a DeviceResponse with an alias, error code, error message and
 * version added. A device holds a position, rotation offset and a list of FlowPatterns. Each
 * pattern holds a list of cross sections. Each cross section has an optional angle or angle span,
 * an attachment value, a position and a list of samples along the flow.
 */
using System.Collections.Generic;

namespace CYSADEX.Services.DataContracts.AirflowPattern
{
    public class Point3D
    {
        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }
    }
   
    public class AngleSpan
    {
        public double Start { get; set; }
        public double End { get; set; }
    }
    public class Sample
    {
        public double Length { get; set; }
        public double Velocity { get; set; }
        public double DeltaT { get; set; }
        public double Thickness { get; set; }
        public double Descent { get; set; }
    }
    public class FlowPatternCrossSection
    {
        /// <summary>
        /// This is nullable, so a cross section may carry no single angle. AngleSpan is a separate
        /// member that can also be null.
        /// </summary>
        public double? Angle { get; set; }

        public AngleSpan AngleSpan { get; set; }

        public int DegXAttachment { get; set; }

        public List<Sample> Samples { get; set; }

        public Point3D Position { get; set; }
    }
    public class FlowPattern
    {
        public List<FlowPatternCrossSection> FlowPatternCrossSections { get; set; }

        /// <summary>
        /// The list starts empty, so callers can add cross sections without a null check.
        /// </summary>
        public FlowPattern()
        {
            FlowPatternCrossSections = new List<FlowPatternCrossSection>();
        }
    }
    public class DeviceResponse
    {
        public string Id { get; set; }
        public double RotationOffset { get; set; }
        public int CollisionLCorr { get; set; }
        public Point3D Position { get; set; }

        public List<FlowPattern> FlowPatterns { get; set; }

        /// <summary>
        /// FlowPatterns starts empty rather than null for every new device, including every
        /// AirflowPatternResponse.
        /// </summary>
        public DeviceResponse()
        {
            FlowPatterns = new List<FlowPattern>();
        }
    }
    /// <summary>
    /// Because this class inherits the device members, each response describes exactly one device
    /// alongside its error code and message.
    /// </summary>
    public class AirflowPatternResponse : DeviceResponse
    {
        public string SerieAlias { get; set; }
        public int ErrorCode { get; set; }
        public string ErrorMessage { get; set; }

        public CYSADEXVersion CysadexVersion { get; set; }
    }
}
