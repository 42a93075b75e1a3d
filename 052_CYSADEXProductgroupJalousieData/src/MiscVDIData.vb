' VDIStandardData supplies VDI data for an order code: most dimensions return NaN and most text
' properties return empty strings, while Size and the protected helpers read presentations from
' order-code parts "01" to "04". Subclass constructors overwrite DirectoryOfFile after the base
' constructor has run, so every later read of VDI110Filename sees the subclass folder. WGKVDIData
' and WGVDIData each return one fixed .110 file inside "LD\" when the order code matches their
' series, and an empty string otherwise. Both refuse Blatt800 for size "400".
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core

Public Class VDIStandardData
    Inherits VDIData

    Protected _accessories As Dictionary(Of String, Integer)
    Protected Const Separator As String = "/"
    ''' <summary>
    ''' Relative folder prefix that ends in a backslash, so file names can be appended to it
    ''' directly.
    ''' </summary>
    Protected DirectoryOfFile As String = "VFC\"

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
        ' A format string with a quoted {0} and a {1} placeholder, followed by six fixed numbers,
        ' stored in the inherited _DefaultArguments.
        _DefaultArguments = """{0}"" {1} 0.7071068 0.3535533 -0.6123724 -0.7071067 0.3535534 -0.6123725"
    End Sub

    Public Overrides ReadOnly Property Blatt110_Farbe2() As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt110_Farbe3() As String
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Unused dimensions return NaN rather than 0, so callers must test them with Double.IsNaN,
    ''' because NaN never compares equal to itself.
    ''' </summary>
    Public Overrides ReadOnly Property Depth() As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Diameter() As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Height() As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Length() As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Material() As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property Size() As String
        Get
            ' The presentation of option "01" on part "02"; both subclasses compare this value
            ' with "400" to block Blatt800.
            Return _Ordercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
    End Property

    Public Overrides ReadOnly Property Width() As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800() As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property VDI110Filename() As String
        Get
            ' The base class returns only the folder, for example "VFC\", with no file name.
            Return DirectoryOfFile
        End Get
    End Property

    Protected Overridable Function GetSeries() As String
        Return _Ordercode.GetPart("01").CurrentPresentation
    End Function

    Protected Function GetLipSeal() As String
        If _Ordercode.GetPart("03") Is Nothing Then
            Return String.Empty
        End If
        Return _Ordercode.GetPart("03").CurrentPresentation
    End Function

    Protected Function GetSeriesSignature() As String
        ' Replace removes every "-Ex", so a presentation of "JZ-ST-Ex" yields "JZ-ST".
        Return _Ordercode.GetPart("01").CurrentPresentation.Replace("-Ex", String.Empty)
    End Function

    Protected Overridable Function GetCladding() As String
        'Bugfix for error J0152630
        If IsNothing(_Ordercode.GetPart("01").GetOption("01")) Then
            Return String.Empty
        End If
        Return _Ordercode.GetPart("01").GetOption("01").CurrentPresentation
    End Function

    Protected Overridable Function GetControlComponent() As String
        Dim part As IOrderCodePart = _Ordercode.GetPart("04")
        ' Part "04" counts only when it exists and is not Hidden; a missing or hidden part gives
        ' an empty string.
        If part IsNot Nothing AndAlso part.AccessState <> Core.Model.Enumeration.AccessState.Hidden Then
            Return part.CurrentPresentation
        End If
        Return String.Empty
    End Function

End Class

Public Class WGKVDIData
    Inherits VDIStandardData

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
        ' Runs after the base constructor, replacing "VFC\" before any property reads the folder.
        DirectoryOfFile = "LD\"
        ' Uses the same format string as the base default arguments, stored in
        ' _DimensioningArguments instead.
        _DimensioningArguments = """{0}"" {1} 0.7071068 0.3535533 -0.6123724 -0.7071067 0.3535534 -0.6123725"
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Dim usedVDIFile As String
            ' Selection uses the presentation of the part at index 0, which must start with "WGK";
            ' the result is "LD\05-Lueftungsgitter-WGK.110".
            If _Ordercode.GetPart(0).CurrentPresentation.StartsWith("WGK") Then
                usedVDIFile = DirectoryOfFile & "05-Lueftungsgitter-WGK.110"
            Else
                usedVDIFile = String.Empty
            End If
            Return usedVDIFile
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            ' Size "400" throws; any other size falls through to the base, which returns an empty
            ' string.
            If Me.Size = "400" Then
                Throw New Exception("No drawing for this variant available")
            Else
                Return MyBase.Blatt800
            End If
        End Get
    End Property
End Class

Public Class WGVDIData
    Inherits VDIStandardData

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
        DirectoryOfFile = "LD\"

    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Dim usedVDIFile As String
            ' Unlike the WGK check, this one compares Serie for an exact match with "WG".
            If _Ordercode.Serie = "WG" Then
                usedVDIFile = DirectoryOfFile & "05-Lueftungsgitter-WG.110"
            Else
                usedVDIFile = String.Empty
            End If
            Return usedVDIFile
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            If Me.Size = "400" Then
                Throw New Exception("No drawing for this variant available")
            Else
                Return MyBase.Blatt800
            End If
        End Get
    End Property
End Class
