' Base class for the VDI data classes that live in the VFC directory. It returns NaN for every
' geometry value and empty strings for most sheet texts, and gives subclasses helpers that read
' fixed parts of the order code: '01' for series and cladding, '02' for size, '03' in GetLipSeal
' and '04' for the control component. Subclasses build their file name and sheet 800 text from
' these helpers.
Imports System.Collections.Generic
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.LabControl.Common

Public Class VDIStandardData
    Inherits VDIData

    ''' <summary>
    ''' Stays Nothing until InitAccessories runs, so Accessories returns Nothing before that call.
    ''' </summary>
    Protected _accessories As Dictionary(Of String, Integer)
    Protected Const Separator As String = "/"
    Protected Const DirectoryOfFile As String = "VFC\"

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
        ' Argument format for the VDI output: placeholder 0 is quoted, placeholder 1 follows it,
        ' and the six trailing numbers are fixed here.
        _DefaultArguments = """{0}"" {1} 0.7071068 0.3535533 -0.6123724 -0.7071067 0.3535534 -0.6123725"
    End Sub

    Public Overrides ReadOnly Property Blatt110_Farbe2 As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt110_Farbe3 As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property Depth As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Diameter As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Height As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Length As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Material As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property Size As String
        Get
            ' Reads option '01' of part '02' and needs both to exist.
            Return _Ordercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
    End Property

    Public Overrides ReadOnly Property Width As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            ' Returns the directory only; subclasses add the file name.
            Return DirectoryOfFile
        End Get
    End Property

    Public Overrides ReadOnly Property Accessories As Dictionary(Of String, Integer)
        Get
            Return _accessories
        End Get
    End Property


    Public Overrides Sub InitAccessories(productData As Object)
        ' Each call starts a new dictionary and discards earlier entries. Only product data that
        ' is ISilencerData adds an entry, its order code with value 0; anything else leaves the
        ' dictionary empty.
        _accessories = New Dictionary(Of String, Integer)
        If productData IsNot Nothing Then
            Dim silencerData = TryCast(productData, ISilencerData)

            If silencerData IsNot Nothing Then
                _accessories.Add(silencerData.OrderCode, 0)
            End If
        End If
    End Sub

    Protected Overridable Function GetSeries() As String
        Return _Ordercode.GetPart("01").CurrentPresentation
    End Function

    Protected Function GetLipSeal() As String
        ' Part '03' is optional, and when it is missing the result is an empty string.
        Return If(_Ordercode.GetPart("03") Is Nothing, String.Empty, _Ordercode.GetPart("03").CurrentPresentation)
    End Function

    Protected Function GetSeriesSignature() As String
        ' For example a part-01 text 'VFL-Ex' gives 'VFL', so ATEX variants share one file name.
        Return _Ordercode.GetPart("01").CurrentPresentation.Replace("-Ex", String.Empty)
    End Function

    Protected Overridable Function GetCladding() As String
        Return If(IsNothing(_Ordercode.GetPart("01").GetOption("01")), String.Empty, _Ordercode.GetPart("01").GetOption("01").CurrentPresentation)
    End Function

    Protected Overridable Function GetControlComponent() As String
        Dim component = _Ordercode.GetPart("04")
        ' Returns an empty string when part '04' is missing or hidden, and subclasses then leave
        ' out the component segment.
        Return If(component IsNot Nothing AndAlso component.AccessState <> AccessState.Hidden, component.CurrentPresentation, String.Empty)
    End Function
End Class
