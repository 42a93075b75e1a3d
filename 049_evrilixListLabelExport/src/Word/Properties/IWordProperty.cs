/*
 * Contract for Word properties that turn themselves into one Open XML element.
 */
using DocumentFormat.OpenXml;

namespace evrilix.ListLabel.Export.Word.Properties
{
    public interface IWordProperty
    {
        OpenXmlElement Serialize();
    }
}
