/*
 * Contract for Word objects that turn themselves into one Open XML element.
 */
using DocumentFormat.OpenXml;

namespace evrilix.ListLabel.Export.Word
{
    public interface IWordObject
    {
        OpenXmlElement Serialize();
    }
}
