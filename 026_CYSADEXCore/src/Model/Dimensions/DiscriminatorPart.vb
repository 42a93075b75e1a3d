' Discriminator that selects by part key alone.
Imports System.Xml.Serialization

Namespace Model.Dimensions

    Public Class DiscriminatorPart
        Inherits DiscriminatorBase

        <XmlAttribute()>
        Public Property PartKey As String

        Sub New()
            MyBase.New()
            Me.PartKey = Nothing
        End Sub

        ''' <summary>
        ''' The base constructor still runs implicitly, setting Ignored to False before this
        ''' overwrites it.
        ''' </summary>
        Sub New(partKey As String, Optional ignored As Boolean = False)
            Me.Ignored = ignored
            _PartKey = partKey
        End Sub
    End Class

End Namespace
