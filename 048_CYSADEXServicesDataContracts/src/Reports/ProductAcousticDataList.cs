/*
 * Wraps the list of acoustic data rows for a report.
 */
using System.Collections.Generic;

namespace CYSADEX.Services.DataContracts.Reports
{
    public class ProductAcousticDataList
    {
        public List<ProductAcousticData> ProductAcousticList { get; set; }
    }
}
