using System;

namespace CYSADEX.Data.Product
{
    public class DataServiceXML
    {
        /// <summary>
        /// Convert a Base64 encoded UTF8 Xml string to an object of the requested type
        /// </summary>
        /// <param name="xmlBase64">Composite data base64 encoded</param>
        /// <returns>The deserialized value</returns>
        public static T LoadFromXmlBase64<T>(string xmlBase64)
        {
            T result = default;
            var utf8Bytes = Convert.FromBase64String(xmlBase64);
            var utf8XML = System.Text.Encoding.UTF8.GetString(utf8Bytes);
            var xRSettings = new System.Xml.XmlReaderSettings() { CloseInput = true };
            var xmlr = System.Xml.XmlReader.Create(new System.IO.StringReader(utf8XML), xRSettings);
            try
            {
                var serializer = new System.Runtime.Serialization.DataContractSerializer(typeof(T));
                result = (T)serializer.ReadObject(xmlr);
            }
            finally
            {
                if (xmlr is object)
                    xmlr.Close();
            }

            return result;
        }
    }
}
