' Describes a rectangular damper variant that has no lip seal and no installation block. It reads
' its attachment from part "06" and decides cover grille and connecting subframe from the
' presentation of part "05". Technical data comes from an EkEuTechnicalData built around this
' instance, and the product data text gains a translated cover grille note whenever a grille is
' present.
Imports System.Linq
Imports System.Runtime.Serialization
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC

<Serializable(), DataContract()>
Public Class EkEuData
    Inherits RectangularDampersData

    ''' <summary>
    ''' Creates a new instance.
    ''' </summary>
    ''' <param name="oc">IOrderCode assigned to this instance.</param>
    ''' <param name="settings">Settings for allowed values to be used within this instance.</param>
    Public Sub New(oc As IOrderCode, settings As SettingsDataSet)
        MyBase.New(oc, settings)
    End Sub

    Public Overrides ReadOnly Property HasLipSeal As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function IsLipSealRegion(width As Integer, height As Integer) As Boolean
        Return False
    End Function

    Public Overrides Function HasLipSealAtSize(width As Integer, height As Integer) As Boolean
        Return False
    End Function

    Public Overrides Function IsInvalidSize(width As Integer, height As Integer) As Boolean
        ' Only narrow, tall sizes are rejected: 250 x 600 is invalid, while 300 x 600 and 200 x
        ' 500 are both valid.
        Return width <= 250 AndAlso height > 500
    End Function

    Public Overrides Function GetAttachment() As String
        Return NewOrdercode.GetPart("06").GetOption("01").CurrentPresentation
    End Function

    Public Overrides Function HasCoverGrille() As Boolean
        ' Codes containing "A" mean a cover grille; "AF" and "FA" are also listed in
        ' HasConnectingSubframe, so both answers can be True for one order code.
        Return {"A0", "0A", "AA", "AF", "FA"}.Contains(NewOrdercode.GetPart("05").GetOption("01").CurrentPresentation)
    End Function

    Public Overrides Function HasConnectingSubframe() As Boolean
        Return {"F0", "0F", "FF", "FA", "AF"}.Contains(NewOrdercode.GetPart("05").GetOption("01").CurrentPresentation)
    End Function

    Public Overrides ReadOnly Property InstallationBlock As InstallationBlock
        Get
            Return InstallationBlock.None
        End Get
    End Property

    Public Overrides Function CreateTechnicalData(verticalOrDiameter As Integer, horizontal As Integer, isLSRegion As Boolean) As IFireDamperTechnicalData
        Return New EkEuTechnicalData(verticalOrDiameter, horizontal, isLSRegion, Me)
    End Function

    Public Overrides ReadOnly Property PlugInName As String
        Get
            Return "SmokeExtractDampers"
        End Get
    End Property

    Public Overrides Function GetCustomizedSpecificationText(xml As Xml.XmlDocument) As String
        Return String.Empty
    End Function

    Public Overrides Function GetProductDataText(html As Boolean) As String
        ' The html flag is not consulted; the text uses a left-aligned 19-character label column
        ' and no leading space.
        Return ProductDataText("{0,-19}", String.Empty)
    End Function

    Protected Overrides Function ProductDataText(columnFormat As String, leadingSpace As String) As String
        Dim CTS = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim erg = MyBase.ProductDataText(columnFormat, leadingSpace)

        ' The replacement runs over the whole concatenated text, so every "* " in the base product
        ' data is removed as well, not only those in the appended note.
        If HasCoverGrille() Then erg = (erg & ControlChars.CrLf & ControlChars.CrLf & CTS.Translate("InfoCoverGrillText")).Replace("* ", "")

        Return erg
    End Function


End Class
