' Wraps one legacy filter-type record for display, passing its fields through read-only with the
' volume flow converted to Double. The translated type is filled lazily on first read, using the
' translating service resolved from the service locator.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Data.Models

Public Class FilterTypeViewModel
    Private _item As FilterTypeLegacy
    Private _translatedType As String

    Public Sub New(item As FilterTypeLegacy)
        _item = item
    End Sub

    Public ReadOnly Property Serie As String
        Get
            Return _item.Serie
        End Get
    End Property

    Public ReadOnly Property Variante As String
        Get
            Return _item.Variante
        End Get
    End Property

    Public ReadOnly Property Type As String
        Get
            Return _item.Filtertyp
        End Get
    End Property

    Public ReadOnly Property Volumeflow As Double
        Get
            Return Convert.ToDouble(_item.Volumenstrom)
        End Get
    End Property

    Public Property TranslatedType As String
        Get
            ' An empty string counts as not yet translated, so assigning "" makes the next read
            ' translate the type again.
            If String.IsNullOrEmpty(_translatedType) Then
                Translate()
            End If

            Return _translatedType
        End Get
        Set(value As String)
            _translatedType = value
        End Set
    End Property


    Public Sub Translate()
        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        _translatedType = ts.Translate(Type)
    End Sub


End Class
