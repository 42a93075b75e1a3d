/*
 * Response contract for the diffuser wizard: a ResultContainer holding a list of candidate results
 * plus one FormatInfo shared by all of them. Each AirDiffuserWizardResult carries a series alias,
 * two order codes, device counts, and numeric performance and layout values. FormatInfo has one
 * PropertyFormatInfo under the same name for each double member of the result. A client therefore
 * looks up how to format a value by that value's member name.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

using CYSADEX.Services.DataContracts.OrdercodeService;

namespace CYSADEX.Services.DataContracts.AirDiffuserWizard
{
    [Serializable]
    [DataContract]
    public class AirDiffuserWizardResponse : ResultContainer
    {
        [DataMember]
        public List<AirDiffuserWizardResult> Result { get; set; }
        /// <summary>
        /// There is one format block for the whole Result list, not one per result.
        /// </summary>
        [DataMember]
        public FormatInfo FormatInfo { get; set; }
    }

    [Serializable]
    [DataContract]
    public class AirDiffuserWizardResult
    {
        [DataMember]
        public string SerieAlias { get; set; }
        [DataMember]
        public string Ordercode { get; set; }
        [DataMember]
        public string Ordercode2 { get; set; }
        [DataMember]
        public int NumberInWidth { get; set; }
        [DataMember]
        public int NumberInLength { get; set; }
        [DataMember]
        public double VolumeFlow { get; set; }
        [DataMember]
        public double VelocityH1 { get; set; }
        [DataMember]
        public double DeltaTempH1 { get; set; }
        /// <summary>
        /// No DataMember sets a Name, so each property name is its wire name. Renaming VelocitL or
        /// any other member here changes the serialized contract, and the matching FormatInfo
        /// member must be renamed with it.
        /// </summary>
        [DataMember]
        public double VelocitL { get; set; }
        [DataMember]
        public double DeltaTempL { get; set; }
        [DataMember]
        public double DeltaPT { get; set; }
        [DataMember]
        public double LwA { get; set; }
        [DataMember]
        public double LwNC { get; set; }
        [DataMember]
        public double DistanceA { get; set; }
        [DataMember]
        public double DistanceB { get; set; }
        [DataMember]
        public double FaceLength { get; set; }
        [DataMember]
        public double ActualLength { get; set; }

        [DataMember]
        public double X1 { get; set; }
        [DataMember]
        public double X2 { get; set; }
        [DataMember]
        public double Y1 { get; set; }
        [DataMember]
        public double Y2 { get; set; }
    }

    /// <summary>
    /// This class holds one PropertyFormatInfo for each of the sixteen double members of
    /// AirDiffuserWizardResult, with identical names. The int counts and the string members have no
    /// entry.
    /// </summary>
    [Serializable]
    [DataContract]
    public class FormatInfo
    {
        [DataMember]
        public PropertyFormatInfo VolumeFlow { get; set; }
        [DataMember]
        public PropertyFormatInfo VelocityH1 { get; set; }
        [DataMember]
        public PropertyFormatInfo DeltaTempH1 { get; set; }
        [DataMember]
        public PropertyFormatInfo VelocitL { get; set; }
        [DataMember]
        public PropertyFormatInfo DeltaTempL { get; set; }
        [DataMember]
        public PropertyFormatInfo DeltaPT { get; set; }
        [DataMember]
        public PropertyFormatInfo LwA { get; set; }
        [DataMember]
        public PropertyFormatInfo LwNC { get; set; }
        [DataMember]
        public PropertyFormatInfo DistanceA { get; set; }
        [DataMember]
        public PropertyFormatInfo DistanceB { get; set; }
        [DataMember]
        public PropertyFormatInfo FaceLength { get; set; }
        [DataMember]
        public PropertyFormatInfo ActualLength { get; set; }

        [DataMember]
        public PropertyFormatInfo X1 { get; set; }
        [DataMember]
        public PropertyFormatInfo X2 { get; set; }
        [DataMember]
        public PropertyFormatInfo Y1 { get; set; }
        [DataMember]
        public PropertyFormatInfo Y2 { get; set; }

    }

    /// <summary>
    /// Format data for a single value: an int Precision plus a lower and an upper threshold. The
    /// contract itself does not check that lower stays below upper.
    /// </summary>
    [Serializable]
    [DataContract]
    public class PropertyFormatInfo
    {
        [DataMember]
        public int Precision { get; set; }
        [DataMember]
        public double ValueThresholdLower { get; set; }
        [DataMember]
        public double ValueThresholdUpper { get; set; }
    }
}
