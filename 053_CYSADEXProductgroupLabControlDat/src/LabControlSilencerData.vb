' LabControlSilencerData carries one silencer's series, sizes, volume flow and octave-band
' acoustic values behind the ISilencerData interface. Every field is marked as a data member so
' the object can be serialized. The product constructor fills the fields from a ProductData and
' its order code. VFC silencers keep only series, order code, position name and source data, and
' leave sizes, flow and octaves at their defaults. The properties only return the stored fields,
' and OrderCode is the one that can be changed after construction.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.Silencers.Data
Imports Tools.Interchange
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.IOC

<Serializable(), DataContract()>
Public Class LabControlSilencerData
    Implements ISilencerData

    <DataMember()>
    Private _Series As String

    <DataMember()>
    Private _NominalWidth As Integer

    <DataMember()>
    Private _Length As Integer

    <DataMember()>
    Private _OrderCode As String

    <DataMember()>
    Private _VolumeFlow As Double

    <DataMember()>
    Private _VFCSilencer As Boolean

    <DataMember()>
    Private _PositionName As String

    <DataMember()>
    Private _GeneratedNoise As Octave

    <DataMember()>
    Private _InsertionLoss As Octave

    <DataMember()>
    Private _SilencerData As ProductData


    ''' <summary>
    ''' Leaves every field at its default: Nothing, 0 or False.
    ''' </summary>
    Sub New()
    End Sub

    ''' <summary>
    ''' Creates SilencerData for VFC-Systems
    ''' </summary>
    ''' <param name="silencer"></param>
    ''' <param name="positionName"></param>
    Public Sub New(silencer As ProductData, positionName As String)
        ' Eight slots, indices 0 to 7, one for each octave band from 63 to 8000 read in the loop
        ' below.
        Dim tempSilencerGeneratedNoise(7) As Double
        Dim tempSilencerInsertionLoss(7) As Double

        _Series = silencer.OrderCode.Serie
        _OrderCode = silencer.OrderCode.ToString
        _PositionName = positionName
        _SilencerData = silencer

        ' A silencer counts as VFC when its plug-in name equals the name of the SilencersVfc enum
        ' member.
        If silencer.OrderCode.PlugInName = Global.Tools.Interchange.OrderCode.eProductGroupType.SilencersVfc.ToString Then
            _VFCSilencer = True
        Else
            _VFCSilencer = False
            _NominalWidth = CInt(silencer.OrderCode.Width)
            _Length = CInt(silencer.OrderCode.Length)

            ' The volume flow value is multiplied by 3.6 and rounded to five decimal places, so
            ' 100 becomes 360.
            _VolumeFlow = Math.Round(silencer.Volumeflow.Value * 3.6, 5)
            ' If any band lookup or octave construction throws, the error is logged and both
            ' octaves stay Nothing.
            ' Width, length and volume flow keep the values already set.
            Try
                Dim silencerValues = silencer.GetProductValues
                Dim counter As Integer = 0
                ' Band keys are built from the frequency. Below 1000 the number is used as is;
                ' from 1000 up it is divided by 1000 and suffixed with k. So 63 gives Lw63 and
                ' De63, while 2000 gives Lw2k and De2k. counter keeps each array slot in step with
                ' the band order.
                For Each band As Integer In New Integer() {63, 125, 250, 500, 1000, 2000, 4000, 8000}

                    tempSilencerGeneratedNoise(counter) = silencerValues(If(band < 1000, $"Lw{band}", $"Lw{band / 1000}k")).Value
                    tempSilencerInsertionLoss(counter) = silencerValues(If(band < 1000, $"De{band}", $"De{band / 1000}k")).Value
                    counter = counter + 1
                Next


                ' Both octaves receive their values in band order, 63 first and 8000 last.
                _GeneratedNoise = New Octave(tempSilencerGeneratedNoise)
                _InsertionLoss = New Octave(tempSilencerInsertionLoss)

            Catch ex As Exception
                NLog.LogManager.GetLogger(GetType(LabControlSilencerData).FullName).Error(ex)
            End Try
        End If
    End Sub

    Public ReadOnly Property Series As String Implements ISilencerData.Series
        Get
            Return _Series
        End Get
    End Property

    Public ReadOnly Property NominalWidth As Integer Implements ISilencerData.NominalWidth
        Get
            Return _NominalWidth
        End Get
    End Property

    Public ReadOnly Property Length As Integer Implements ISilencerData.Length
        Get
            Return _Length
        End Get
    End Property

    ''' <summary>
    ''' The only settable property. Changing it does not touch Series or SilencerData, which still
    ''' reflect the product given to the constructor.
    ''' </summary>
    Public Property OrderCode As String Implements ISilencerData.OrderCode
        Get
            Return _OrderCode
        End Get
        Set(value As String)
            _OrderCode = value
        End Set
    End Property

    Public ReadOnly Property PositionName As String Implements ISilencerData.PositionName
        Get
            Return _PositionName
        End Get
    End Property

    Public ReadOnly Property VolumeFlow As Double Implements ISilencerData.VolumeFlow
        Get
            Return _VolumeFlow
        End Get
    End Property

    Public ReadOnly Property IsVFCSilencer As Boolean Implements ISilencerData.IsVFCSilencer
        Get
            Return _VFCSilencer
        End Get
    End Property

    Public ReadOnly Property GeneratedNoise As Octave Implements ISilencerData.GeneratedNoise
        Get
            Return _GeneratedNoise
        End Get
    End Property

    Public ReadOnly Property InsertionLoss As Octave Implements ISilencerData.InsertionLoss
        Get
            Return _InsertionLoss
        End Get
    End Property

    Public ReadOnly Property SilencerData As ProductData Implements ISilencerData.SilencerData
        Get
            Return _SilencerData
        End Get
    End Property
End Class
