/*
 * Collects everything a single product report uses: the language, view images, order code, input,
 * output and note rows, acoustic headers and data, description text and an airflow pattern
 * section.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using Newtonsoft.Json;

namespace CYSADEX.Services.DataContracts.Reports
{
    [DataContract]
    [Serializable]
    public class SingleProductReportRequest
    {
        [DataMember]
        public string LanguageIso2L { get; set; }
        
        [DataMember]
        public List<SingleProductReportImage> ViewImages { get; set; }

        [DataMember]
        public SingleProductReportOrderCode OrderCode { get; set; }

        /// <summary>
        /// Inputs, Outputs and Notes share the IOReportClass type, and each has a header label with
        /// its own name-value rows.
        /// </summary>
        [DataMember]
        public IOReportClass Inputs { get; set; }

        [DataMember]
        public IOReportClass Outputs { get; set; }

        [DataMember]
        public IOReportClass Notes { get; set; }

        [DataMember]
        public AcousticHeaderClass ProductAcousticHeaders { get; set; }

        [DataMember]
        public ProductAcousticDataList AcousticData { get; set; }

        [DataMember]
        public DescriptionClass DescriptionText { get; set; }

        [DataMember]
        public AirflowPatternSingleReportRequest AirflowPatternReport { get; set; }

        /// <summary>
        /// Version is a plain string here, unlike the CYSADEXVersion object used by the service
        /// requests.
        /// </summary>
        [DataMember]
        public String Version { get; set; }
    }
}
