/*
 * Stores a data provider object as a short type name plus its Json.NET serialization. Before it
 * serializes, reflection requires the object's assembly name to start with "evrilix.ListLabel", an
 * interface named IDataProvider under that namespace prefix, and ISerializable. Saving goes
 * through the base class's CreateOrUpdateAsync.
 */
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Reflection;

namespace evrilix.ReportServer.ClientApi.Objects
{
	public class SerializedDataProviderConfiguration : DataSourceConfiguration
	{
		internal SerializedDataProviderConfiguration(DataSource parentDataSource)
			:base (parentDataSource)
		{ }


		public string TypeName { get; set; }
		public string JsonData { get; set; }

		public void InitializeFromDataProvider(object llDataProviderInstance)
		{
			if (llDataProviderInstance == null)
				throw new ArgumentNullException("llDataProviderInstance");

			var type = llDataProviderInstance.GetType().GetTypeInfo();

			bool iDataProviderFound = false;
			bool iSerializableFound = false;

			// Interfaces are compared by name strings, not by type, so no compile-time reference
			// to those interface types is needed.
			foreach (Type iface in type.ImplementedInterfaces)
			{
				if (iface.FullName.StartsWith("evrilix.ListLabel") && iface.Name == "IDataProvider")
					iDataProviderFound = true;

				if (iface.FullName == "System.Runtime.Serialization.ISerializable")
					iSerializableFound = true;
			}

			// The assembly check runs before the interface checks, so a provider from another
			// assembly gets this message even if it also lacks the interfaces.
			if (type.Assembly.GetName().Name.StartsWith("evrilix.ListLabel") == false)
				throw new NotSupportedException("Only the data providers included in List & Label are supported.");

			if (iDataProviderFound == false)
				throw new NotSupportedException("Only List & Label data providers are supported for this data source type (implementing evrilix.ListLabel.DataProviders.IDataProvider).");

			if (iSerializableFound == false)
				throw new NotSupportedException("This data provider does not support serialization and therefore may not be used as data source for evrilix Report Server.");

			this.JsonData = JsonConvert.SerializeObject(llDataProviderInstance);
			// Type.Name gives only the short class name, without namespace or assembly.
			this.TypeName = type.Name;
		}
	}
}
