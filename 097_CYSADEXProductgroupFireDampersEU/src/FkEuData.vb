' Holds the rules specific to rectangular FK-EU dampers on top of the rectangular base. A lip seal
' applies only up to 800 wide by 400 high, narrow tall sizes are invalid, installation kits are
' read from part 04, and a fixed list decides which part 06 attachments count for weight.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Enumeration
Imports System.Runtime.Serialization

<DataContract()>
<Serializable()>
Public Class FkEuData
    Inherits RectangularDampersData

    Public Sub New(oc As IOrderCode, settings As SettingsDataSet)
        MyBase.New(oc, settings)
    End Sub

    Public Overrides ReadOnly Property HasLipSeal As Boolean
        Get
            ' This reads the stored width and height and excludes signature key "6" of part 01
            ' option 02 in every case. HasLipSealAtSize honours that key only when the option is
            ' read-write. Example: 800 x 400 with key "1" gives True, and 801 x 400 gives False.
            Return GetWidth() <= 800 AndAlso GetHeight() <= 400 AndAlso NewOrdercode.GetPart("01").GetOption("02").CurrentSignature.SignaturKey <> "6"
        End Get
    End Property

    Public Overrides Function IsLipSealRegion(width As Integer, height As Integer) As Boolean
        Return width <= 800 AndAlso height <= 400
    End Function

    Public Overrides Function HasLipSealAtSize(width As Integer, height As Integer) As Boolean
        Dim option2 As IOrderCodeOption = NewOrdercode.GetPart("01").GetOption("02")
        Return If(option2 IsNot Nothing AndAlso option2.AccessState = AccessState.Read_Write AndAlso option2.CurrentSignature.SignaturKey = "6", False, IsLipSealRegion(width, height))
    End Function

    Public Overrides Function IsInvalidSize(width As Integer, height As Integer) As Boolean
        ' Width at most 250 with height above 500 is rejected: 250 x 600 is invalid, while 300 x
        ' 600 and 250 x 500 are not.
        Return width <= 250 AndAlso height > 500
    End Function

    Public Overrides Function GetAttachment() As String
        Return NewOrdercode.GetPart("06").GetOption("01").CurrentPresentation
    End Function

    Public Overrides ReadOnly Property InstallationBlock As InstallationBlock
        Get
            Return Data.InstallationBlock.None
        End Get
    End Property

    Public Overrides Function CreateTechnicalData(ByVal verticalOrDiameter As Integer, ByVal horizontal As Integer, isLSRegion As Boolean) As IFireDamperTechnicalData
        Return New FkEuTechnicalData(verticalOrDiameter, horizontal, isLSRegion, Me)
    End Function

    Public Overrides Function HasInstallationkitES() As Boolean
        Dim value As String = NewOrdercode.GetPart("04").GetOption("01").CurrentPresentation
        ' Each kit check compares the exact part 04 presentation against a fixed list; an empty or
        ' different value gives False.
        Dim kits As String() = New [String]() {"ES"}
        Return (Array.IndexOf(kits, value) > -1)
    End Function

    Public Overrides Function HasInstallationkitE1E2() As Boolean
        Dim value As String = NewOrdercode.GetPart("04").GetOption("01").CurrentPresentation
        Dim kits As String() = New [String]() {"E1", "E2"}
        Return (Array.IndexOf(kits, value) > -1)
    End Function

    Public Overrides Function HasInstallationkitGL100() As Boolean
        Dim value As String = NewOrdercode.GetPart("04").GetOption("01").CurrentPresentation
        Dim kits As String() = New [String]() {"GL100"}
        Return (Array.IndexOf(kits, value) > -1)
    End Function
    ''' <summary>
    ''' Attachments not in this list, including an empty presentation, count as not weight relevant.
    ''' </summary>
    Public Overrides Function IsWeightRelevantAttachment() As Boolean
        Dim value As String = GetAttachment()
        Return New String() {"Z43", "Z45", "Z43RM", "Z45RM", "ZEX1", "ZEX2", "ZEX3", "ZEX4"}.Contains(value)
    End Function
End Class
