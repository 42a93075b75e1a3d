' Serves RA orders with their VDI 110 file path and a Blatt800 code of mount, reducer, size and
' reducer-dependent spigot diameter.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC

Public Class RAVDIData

    Inherits VDIStandardData

    Public Sub New(ByVal ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return DirectoryOfFile & Deckenluftdurchlass & "Dralldiffusor RA.110"
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            Dim reducer As String = If(Me.GetReducer() <> "0", "-" & Me.GetReducer(), String.Empty)
            ' Without a diameter only the separator is appended; e.g. mount "D", reducer "1", size
            ' "180" give S-D-1/180x150/, while reducer "0" gives S-D/180/.
            Dim spigotdiameter As String = If(Me.GetSpigotdiameter() <> String.Empty, Me.GetSpigotdiameter() & Separator, Separator)
            Return Me.GetSeries() & "-" & GetMount() & reducer & Separator & Me.Size & spigotdiameter
        End Get
    End Property

End Class
