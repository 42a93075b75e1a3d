/*
 * Four-part version number serialized both as a data contract and as lowercase XML elements, with
 * two dotted string forms.
 */
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace CYSADEX.Services.DataContracts
{
	[Serializable]
	[DataContract]
	public class CYSADEXVersion
	{
		/// <summary>
		/// Writes Build before Revision, so Major 2, Minor 3, Build 12, Revision 19 gives
		/// 2.3.12.19.
		/// </summary>
		public override string ToString()
		{
			return string.Format("{0}.{1}.{2}.{3}", Major, Minor, Build, Revision);
		}

		/// <summary>
		/// Leaves out Revision: the same values give 2.3.12.
		/// </summary>
		public string ToShortString()
		{
			return $"{Major}.{Minor}.{Build}";
		}

		[XmlElement(ElementName = "major")]
		[DataMember]
		public int Major { get; set; }

		[DataMember]
		[XmlElement(ElementName = "minor")]
		public int Minor { get; set; }

		[DataMember]
		[XmlElement(ElementName = "revision")]
		public int Revision { get;set; }

		[DataMember]
		[XmlElement(ElementName = "build")]
		public int Build { get; set; }
	}
}
