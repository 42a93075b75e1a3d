/*
 * Pairs a description text with its label as two plain strings.
 */
using System;
using Newtonsoft.Json;

namespace CYSADEX.Services.DataContracts.Reports
{
    public class DescriptionClass
    {
        public String DescriptionLabel { get; set; }
        public String Description { get; set; }
    }
}
