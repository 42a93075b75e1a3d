using Newtonsoft.Json;
using System;
using System.Globalization;

namespace evrilix.ReportServer.ClientApi.Objects
{
    /// <summary>
    /// Values are carried as strings so that every parameter type serializes the same way.
    /// </summary>
    public class ReportParameter
    {
        public string Name { get; set; }
        public string Value { get; private set; }
        /// <summary>
        /// Set to true if you want to revert a previous call of <see cref="SetValue(object)"/>.
        /// </summary>
        public bool UseDefault { get; set; }


        public void SetValue(object value)
        {
            if (value == null)
                this.Value = null;
            else if (value is DateTime)
                this.Value = ((DateTime)value).ToString("s", CultureInfo.InvariantCulture);
            else
                this.Value = Convert.ToString(value, CultureInfo.InvariantCulture);
        }

    }



}
