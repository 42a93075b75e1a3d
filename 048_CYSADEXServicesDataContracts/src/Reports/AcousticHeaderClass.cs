/*
 * Pairs an acoustic label with a list of product acoustic headers, and carries no serialization
 * attributes.
 */
using System.Collections.Generic;

namespace CYSADEX.Services.DataContracts.Reports
{
    public class AcousticHeaderClass
    {
        public string AcousticLabel { get; set; }
        public List<ProductAcousticHeader> AcousticHeaders { get; set; }
    }
}
