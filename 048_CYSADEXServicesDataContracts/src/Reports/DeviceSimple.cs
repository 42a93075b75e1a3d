/*
 * Gives a device's string id and its Point3D position for the report position tables.
 */
using System;
using CYSADEX.Services.DataContracts.AirflowPattern;

namespace CYSADEX.Services.DataContracts.Reports
{
    public class DeviceSimple
    {
        public String Id { get; set; }

        public Point3D Position { get; set; }
    }
}
