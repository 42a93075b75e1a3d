/*
 * Loads product definitions from a repository obtained through the service locator and keeps them
 * in a static dictionary keyed by product id. Each stored row's base64 column is decoded either as
 * MessagePack or as DataContract XML, depending on the entry assembly. LoadProductDefinition picks
 * the path, and both single-item loaders look in ProductDefinitionCache first.
 * LoadAllProductDefinitionData decodes every row through the XML path and writes each result into
 * the cache. SerializationHelper separately writes and reads single objects as XML files next to
 * the entry assembly.
 */
#region

using CommonServiceLocator;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Product.Models;
using MessagePack;
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Runtime.Serialization;
using System.Text;
using System.Xml;
using System.Xml.Serialization;

#endregion

namespace CYSADEX.Data.Product
{
    public static class DataService
    {
        /// <summary>
        /// Public and static, so one dictionary is shared by every caller in the process; the
        /// single loaders key it by the requested productId, the bulk loader by the Id read from
        /// each decoded definition.
        /// </summary>
        public static Dictionary<Guid, ProductDefinitionData> ProductDefinitionCache = new Dictionary<Guid, ProductDefinitionData>();

        public static ProductDefinitionData LoadProductDefinition(Guid productId)
        {
            // The entry assembly's name picks the format: only a name containing "CYSADEX.Application"
            // reads the XML column, every other host reads the MessagePack column.
            if (!Assembly.GetEntryAssembly().GetName().Name.Contains("CYSADEX.Application"))
                return LoadMsgPackProductDefinition(productId);
            else
                return LoadXmlProductDefinition(productId);
        }

        private static ProductDefinitionData LoadXmlProductDefinition(Guid productId)
        {
            // A cached entry is returned as the same instance each time, so later changes to the
            // stored row are not seen until the entry is replaced.
            if (ProductDefinitionCache.ContainsKey(productId))
                return ProductDefinitionCache[productId];
            var xml = ServiceLocator.Current.GetInstance<IProductDefinitionRepository>().GetByKey(productId).DefinitionXml_Universal;
            var res = LoadFromXmlBase64<ProductDefinitionData>(xml);
            // Add throws ArgumentException on an existing key; the ContainsKey check above means
            // this line is reached only for ids not yet cached.
            ProductDefinitionCache.Add(productId, res);
            return res;
        }

        private static ProductDefinitionData LoadMsgPackProductDefinition(Guid productId)
        {
            if (ProductDefinitionCache.ContainsKey(productId))
                return ProductDefinitionCache[productId];
            // DefinitionXml_MsgPack holds base64 text that LoadMsgPackBinaryFromBase64 turns into
            // bytes before MessagePack decoding.
            var xml = ServiceLocator.Current.GetInstance<IProductDefinitionRepository>().GetByKey(productId).DefinitionXml_MsgPack;
            return LoadMsgPackBinaryFromBase64<ProductDefinitionData>(xml);
        }

        /// <summary>
        ///  only to be used by to be obsoleted Legacy Data Export Service
        ///  
        ///  will use base64 universal (XML) serialized stream to fill cache and return a list of itme complex item.
        /// </summary>
        /// <returns></returns>
        public static IList<ProductDefinitionData> LoadAllProductDefinitionData()
        {
            IList<ProductDefinitionData> items = new List<ProductDefinitionData>();
            // Every row goes through the universal XML column whatever the entry assembly is,
            // unlike LoadProductDefinition.
            foreach (var item in ServiceLocator.Current.GetInstance<IProductDefinitionRepository>().GetAll())
            {
                var res = LoadFromXmlBase64<ProductDefinitionData>(item.DefinitionXml_Universal);                             // get object from legacy column
                items.Add(res);
                // The indexer overwrites an existing entry instead of throwing as Add would, so
                // definitions cached earlier by LoadXmlProductDefinition are replaced by the
                // freshly decoded objects.
                ProductDefinitionCache[res.Id] = res;                                                                        // fill cache by id to be compatible to loading step by step tp EF strategy
            }
            return items;
        }
        
        #region BinaryAccess

        /// <summary>
        /// Convert.FromBase64String throws FormatException on malformed text and
        /// ArgumentNullException on null, before MessagePack sees any bytes.
        /// </summary>
        public static T LoadMsgPackBinaryFromBase64<T>(string xmlBase64)
        {
            byte[] dataBytes = Convert.FromBase64String(xmlBase64);

            return MessagePackSerializer.Deserialize<T>(dataBytes);
        }

        #endregion

        #region XmlAccess

        /// <summary>
        /// The stored XML must follow the DataContract names and namespaces of T, because the
        /// decoded UTF-8 text is parsed by DataContractSerializer rather than XmlSerializer.
        /// </summary>
        public static T LoadFromXmlBase64<T>(string xmlBase64)
        {
            T data;
            byte[] dataBytes = Convert.FromBase64String(xmlBase64);

            string xmlDataText = Encoding.UTF8.GetString(dataBytes);

            XmlReaderSettings settings = new XmlReaderSettings();
            // CloseInput makes closing the reader also close the StringReader it wraps.
            settings.CloseInput = true;
            XmlReader reader = XmlReader.Create(new StringReader(xmlDataText), settings);

            try
            {
                // DataContractSerializer uses only DataContract and DataMember markings and
                // ignores XmlArray.
                DataContractSerializer serializer = new DataContractSerializer(typeof(T));
                data = (T)serializer.ReadObject(reader);
            }
            finally
            {
                if (reader != null)
                    reader.Close();
            }

            return data;
        }

        #endregion
    }

    /// <summary>
    /// Maps a product id to an XML file beside the entry assembly, then writes or reads objects in
    /// that file with XmlSerializer.
    /// </summary>
    internal static class SerializationHelper
    {
        internal static FileInfo GetTargetFileInfo(Guid id)
        {
            // For an entry assembly in C:\app the folder is C:\app\DATA\ProductDefinitions.
            var folderPath = Path.Combine(Path.GetDirectoryName(Assembly.GetEntryAssembly().Location), "DATA", "ProductDefinitions");
            // The Guid is formatted as 32 hex digits in hyphenated groups, giving one file per id.
            var fileName = string.Format("ProductData_{0}.xml", id);
            var res = new FileInfo(Path.Combine(folderPath, fileName));
            // Only the folder is created here, so callers can open the file for writing without
            // checking the path; the file itself is not created.
            if (!res.Directory.Exists)
                res.Directory.Create();
            return res;
        }

        internal static void SaveToXmlFile<T>(T item, FileInfo target)
        {
            FileStream stream = null;

            try
            {
                // FileMode.Create truncates an existing file, so each save replaces the earlier
                // content completely.
                stream = new FileStream(target.FullName, FileMode.Create);
                // XmlSerializer honours XmlArray and ignores DataMember, so these files use a
                // different XML shape from the DataContract XML read by LoadFromXmlBase64.
                XmlSerializer serializer = new XmlSerializer(typeof(T));
                serializer.Serialize(stream, item);
            }
            finally
            {
                if (stream != null)
                    stream.Close();
            }
        }

        internal static T LoadFromXmlFile<T>(FileInfo source)
        {
            T res;
            FileStream stream = null;

            try
            {
                // FileMode.Open throws FileNotFoundException when no file has been saved for the
                // id.
                stream = new FileStream(source.FullName, FileMode.Open);
                XmlSerializer serializer = new XmlSerializer(typeof(T));
                res = (T)serializer.Deserialize(stream);
            }
            finally
            {
                if (stream != null)
                    stream.Close();
            }

            return res;
        }
    }
}
