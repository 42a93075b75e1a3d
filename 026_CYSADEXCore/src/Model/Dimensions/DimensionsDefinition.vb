Imports System.Xml.Serialization

Namespace Model.Dimensions

    ''' <summary>
    ''' Root of a serialized dimensions layout: the row dimensions plus the column sets.
    ''' </summary>
    Public Class DimensionsDefinition

        ''' <summary>
        ''' Indicates whether the resulting filtered products should be included in the result or excluded.
        ''' </summary>
        ''' <remarks>TRUE if the result should be the orginal products contained in the filter; otherwise FALSE.</remarks>
        <XmlAttribute>
        Public Property OnlyTest As Boolean = False

        ''' <summary>
        ''' Vertical discriminator that defines what dimensions is the row identifier of technical properties.
        ''' </summary>
        <XmlElement(GetType(DimensionSetList)),
            XmlElement(GetType(DimensionSetMatrix))>
        Public Property Dimensions As DimensionSetBase = Nothing

        ''' <summary>
        ''' Written as an inline ColumnSetList element. It is Nothing unless it is set or read from
        ''' XML.
        ''' </summary>
        <XmlElement(GetType(ColumnSetList))>
        Public Property ColumnSetList As ColumnSetList
    End Class

End Namespace
