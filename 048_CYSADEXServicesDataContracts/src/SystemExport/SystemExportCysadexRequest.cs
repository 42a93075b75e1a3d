/*
 * Asks for a system export of one product, identified by ProductId, together with a
 * ProductRequest.
 */
using CYSADEX.Services.DataContracts.OrdercodeService;
using System;

namespace CYSADEX.Services.DataContracts.SystemExport
{
    public class SystemExportCysadexRequest
    {
        public Guid ProductId { get; set; }

        public ProductRequest ProductRequest { get; set; }
    }
}
