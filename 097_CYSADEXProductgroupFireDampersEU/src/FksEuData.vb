' Holds rectangular FKS-EU damper data. It has no lip seal at any size, rejects no width and
' height combination, and parses its installation block from part 04. It also builds a product
' specification text that joins the product data, manufacturer, formatted type code and order
' remarks line by line.
Imports CYSADEX.Core.Model.IOC
Imports System.Runtime.Serialization
Imports Tools.Interchange
Imports CommonServiceLocator
Imports CYSADEX.Core

<Serializable()>
<DataContract()>
Public Class FksEuData
    Inherits RectangularDampersData

    Public Sub New(ByVal oc As IOrderCode, ByVal settings As SettingsDataSet)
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
        Return False
    End Function

    Public Overrides Function GetAttachment() As String
        Return NewOrdercode.GetPart("06").GetOption("01").CurrentPresentation
    End Function

    Public Overrides ReadOnly Property InstallationBlock As InstallationBlock
        Get
            Dim result As InstallationBlock
            ' The part 04 signature value is parsed as an InstallationBlock name, and numeric
            ' strings parse too. Any value that does not parse yields None.
            If [Enum].TryParse(Of InstallationBlock)(NewOrdercode.GetPart("04").GetOption("01").CurrentSignature.GetValue(Of String)(), result) Then
                Return result
            Else
                Return Data.InstallationBlock.None
            End If
        End Get
    End Property

    Public Overrides Function CreateTechnicalData(ByVal verticalOrDiameter As Integer, ByVal horizontal As Integer, isLSRegion As Boolean) As IFireDamperTechnicalData
        Return New FksEuTechnicalData(verticalOrDiameter, horizontal, isLSRegion, Me)
    End Function

    Public Overrides Function GetProductSpecification(ByVal columnFormat As String, ByVal leadingSpace As String) As String
        Dim producer As String = "FENTARIO SE"
        Dim service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim result As String = String.Empty
        ' Product data is fetched with a tab separator; text that is only whitespace leaves out
        ' the whole product data heading and block.
        Dim productDataText As String = Me.ProductDataText(columnFormat, vbTab)

        If (Not String.IsNullOrEmpty(productDataText.Trim)) Then
            result += service.Translate("PRODUCT DATA:") + vbNewLine
            result += $"{productDataText}{vbNewLine}"

        End If

        ' columnFormat is applied to each label as a composite format, so labels appear only when
        ' it holds a {0} placeholder. For example, "{0,-20}" pads each label to 20 characters.
        result += $"{String.Format(columnFormat, service.Translate("Manufacturer"))}: {vbTab}{producer}{vbNewLine}"
        ' The type line is the order code formatted with line feeds and descriptions, with empty
        ' parts treated as options.
        result += $"{String.Format(columnFormat, service.Translate("Type"))}: {vbTab}{[OrderCode].ToString(eFormatOptions.IncludeLineFeedAndDescription Or eFormatOptions.TreatEmptyAsOption, True, [OrderCode].ProductType)}{vbNewLine}"

        Dim infoDics = [OrderCode].ExtendedInfos
        ' Only the first remark gets the translated "Order remarks" label, and later ones get a
        ' blank label so they align below it. Trim removes only trailing blanks, such as when a
        ' value is empty, because each entry starts with the colon.
        If (Not infoDics Is Nothing AndAlso infoDics.Count > 0) Then
            Dim i As Integer = 0
            For Each kv As KeyValuePair(Of String, String) In infoDics
                If (i = 0) Then
                    result += $"{String.Format(columnFormat, service.Translate("Order remarks"))}{String.Concat(": ", leadingSpace, service.Translate(kv.Key), " ", kv.Value).Trim}{vbNewLine}"
                Else
                    result += $"{String.Format(columnFormat, " ")}{String.Concat(": ", leadingSpace, service.Translate(kv.Key), " ", kv.Value).Trim}{vbNewLine}"
                End If
                i += 1
            Next
        End If
        service = Nothing
        Return result
    End Function
    Public Overrides Function IsWeightRelevantAttachment() As Boolean
        Dim value As String = GetAttachment()
        ' Only the four Z43/Z45 attachments count for weight here; any other value gives False.
        Return New String() {"Z43", "Z45", "Z43RM", "Z45RM"}.Contains(value)
    End Function
End Class
