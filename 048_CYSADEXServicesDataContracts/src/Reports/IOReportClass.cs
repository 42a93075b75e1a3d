/*
 * Groups name-value report rows under one header label and is reused for the inputs, outputs and
 * notes.
 */
using System;
using System.Collections.Generic;

namespace CYSADEX.Services.DataContracts.Reports
{
    public class IOReportClass
    {
        public String HeaderLabel { get; set; }
        public List<SingleProductReportIO> IOReportList { get; set; }
    }
}
