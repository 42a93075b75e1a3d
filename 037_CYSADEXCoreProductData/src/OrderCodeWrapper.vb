' Adapts one order-code object to the ICode interface. The object can be the newer IOrderCode
' form, an OrdercodeAdapter around that form, or the legacy IOrdercodeBase form. Each property
' first decides which format it has, either through IsNewOrderCode or by trying both casts. It
' then reads the matching member of the wrapped object through GetOriginalOrderCode. For the newer
' form, the accessory and attachment texts come from numbered parts, and which part depends on the
' normalised series name. The wrapped object is the only state, and SetParent writes straight into
' it.
#Region " Imports "
Imports System.Diagnostics.CodeAnalysis
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Model.IOC
Imports Tools.Interchange.OrderCode
Imports CYSADEX.Core.Model.Positions
Imports Tools.OrderCode
#End Region
''' <summary>
''' OrderCodeWrapper
''' </summary>
<Serializable, DataContract>
<SuppressMessage(
	"StyleCop.CSharp.ReadabilityRules",
	"SA1121:UseBuiltInTypeAlias",
	Justification:="used property Serie/Seires")>
Public Class OrderCodeWrapper
	Implements ICode
#Region " Fields "
	''' <summary>
	''' Only this raw object is serialized; every other value is recomputed from it on each read.
	''' </summary>
	<DataMember>
	Private _OriginalOrderCode As Object
#End Region

#Region " Properties "
	''' <summary>
	''' Original order code object (new or legacy format)
	''' </summary>
	Public Property OriginalOrderCode As Object Implements ICode.OriginalOrderCode
		Get
			Return _OriginalOrderCode
		End Get
		Set(ByVal value As Object)
			_OriginalOrderCode = value
		End Set
	End Property

	''' <summary>
	''' Newer codes report CurrentPresentation and legacy codes their ToString result; either way
	''' the read throws through IsNewOrderCode if the wrapped object is of neither kind.
	''' </summary>
	Public ReadOnly Property OrderCodeAsString As String Implements ICode.OrderCodeAsString
		Get
			If IsNewOrderCode Then
				Return GetOriginalOrderCode(Of IOrderCode)().CurrentPresentation
			Else
				Return GetOriginalOrderCode(Of IOrdercodeBase)().ToString
			End If
		End Get
	End Property

	Public ReadOnly Property PlugInName As String Implements ICode.PlugInName
		Get
			If IsNewOrderCode Then
				Return GetOriginalOrderCode(Of IOrderCode)().PlugInName
			Else
				Return GetOriginalOrderCode(Of IOrdercodeBase)().PlugInName
			End If

		End Get
	End Property

	''' <summary>
	''' Legacy codes carry no numeric series id, so Nothing is returned instead of a default number.
	''' </summary>
	Public ReadOnly Property SerieId As Integer? Implements ICode.SerieId
		Get
			If IsNewOrderCode Then
				Return GetOriginalOrderCode(Of IOrderCode)().SerieId
			Else
				Return Nothing
			End If
		End Get
	End Property

	Public ReadOnly Property Serie As String Implements ICode.Serie
		Get
			If IsNewOrderCode Then
				Return GetOriginalOrderCode(Of IOrderCode)().Serie
			Else
				Return GetOriginalOrderCode(Of IOrdercodeBase)().Serie
			End If

		End Get
	End Property

	Public ReadOnly Property ParentSeries As String Implements ICode.ParentSeries
		Get
			If IsNewOrderCode Then
				Return GetOriginalOrderCode(Of IOrderCode)().ParentSeries
			Else
				Return GetOriginalOrderCode(Of IOrdercodeBase)().ParentSeries
			End If
		End Get
	End Property

	Public ReadOnly Property ParentOrdercode As String Implements ICode.ParentOrdercode
		Get
			If IsNewOrderCode Then
				Return GetOriginalOrderCode(Of IOrderCode)().ParentOrdercode
			Else
				Return GetOriginalOrderCode(Of IOrdercodeBase)().ParentOrdercode
			End If
		End Get
	End Property

	Public ReadOnly Property DisplaySerie As String Implements ICode.DisplaySerie
		Get
			Dim orderCode As IOrderCode
			Dim serieAlias As String
			Dim currentSerieId As Integer

			' Newer codes normally show SerieAlias, but for the series ids listed below the title
			' of the first signature in part 01 is shown instead; legacy codes supply DisplaySerie
			' themselves.
			If Me.IsNewOrderCode Then
				orderCode = Me.GetOriginalOrderCode(Of IOrderCode)()
				serieAlias = orderCode.SerieAlias
				currentSerieId = orderCode.SerieId

				'cause alias for FK/FKS/FKR/FKRS attachments 1/3/4/5/6/8/12/13 are same
				'but alias for GLIS/GLI/RLX extensions 1429/1430/1431/1432 are different
				'use special handle for GLIS/GLI/RLX extensions
				If {1430, 1431, 1432, 1664, 1427, 1428, 1429, 1737}.Contains(currentSerieId) Then
					' Each ?. step yields Nothing when part 01, its signatures or a first
					' signature is absent, so the property returns Nothing here instead of
					' throwing.
					Return orderCode.GetPart("01")?.GetSignatures()?.FirstOrDefault()?.Title
				Else
					Return serieAlias
				End If
			Else
				Return GetOriginalOrderCode(Of IOrdercodeBase)().DisplaySerie
			End If
		End Get
	End Property

	Public ReadOnly Property Accessory As String Implements ICode.Accessory
		Get
			' Both casts are tried up front; an object that implements both interfaces takes the
			' newer branch because that test comes first.
			Dim newOrderCode = GetOriginalOrderCode(Of IOrderCode)()
			Dim oldOrderCode = GetOriginalOrderCode(Of IOrdercodeBase)()

			If newOrderCode IsNot Nothing Then
				' The series is trimmed and upper-cased with the invariant culture, so "
				' fk-eu-2014 " matches FK-EU-2014 and returns part 06; unlisted series give
				' Nothing and never fall back to a legacy lookup.
				Select Case (Me.Serie.Trim().ToUpperInvariant())
					Case "FK-EU", "FKS-EU", "FKR-EU", "FKRS-EU", "FK-EU-AIRTRANSFER", "EK-EU"

						Return newOrderCode.GetPart("06").CurrentPresentation
					Case "FK-EU-2014", "FKS-EU-2014", "FKR-EU-2014", "FKRS-EU-2014", "FKRS-EU-AIRTRAN-2014", "FK-EU-TRANSFER-2014", "FKS-EU-TRANSFER-2014", "FK2-EU-2014", "FK2-DV-2014", "FKA2-EU-2014", "FK2-EU-TRANSFER-2014", "KA-EU-2014", "KU-K30-2014"
						Return newOrderCode.GetPart("06").CurrentPresentation
					Case "EK-EU-2014", "EK-JZ-2014", "EK2-EU-2014", "EK-JS-2014"
						Return newOrderCode.GetPart("05").CurrentPresentation
					Case Else
						Return Nothing
				End Select
			ElseIf oldOrderCode IsNot Nothing Then
				Return oldOrderCode.Part(eOrderCodePart.Accessory)
			Else
				Return Nothing
			End If
		End Get
	End Property

	Public ReadOnly Property Attachment As String Implements ICode.Attachment
		Get
			Dim newOrderCode = GetOriginalOrderCode(Of IOrderCode)()
			Dim oldOrderCode = GetOriginalOrderCode(Of IOrdercodeBase)()

			If newOrderCode IsNot Nothing Then
				Select Case (Me.Serie.Trim().ToUpper())
					Case Else
						Return Nothing
				End Select
			ElseIf oldOrderCode IsNot Nothing Then
				Return oldOrderCode.Part(eOrderCodePart.Attachment)
			Else
				Return Nothing
			End If
		End Get
	End Property

	Public ReadOnly Property Attachment1 As String Implements ICode.Attachment1
		Get
			Dim newOrderCode = GetOriginalOrderCode(Of IOrderCode)()
			Dim oldOrderCode = GetOriginalOrderCode(Of IOrdercodeBase)()

			If newOrderCode IsNot Nothing Then
				' The part depends on the series: FK variants, EK-EU, EK-JS-2014, EK-JZ-2014 and
				' EK2-EU-2014 read part 04, while EK-EU-2014 reads part 05.
				Select Case (Me.Serie.Trim().ToUpper())
					Case "FK-EU", "FKS-EU", "FKR-EU", "FKRS-EU", "FK-EU-AIRTRANSFER", "EK-EU", "EK-JS-2014", "EK-JZ-2014"

						Return newOrderCode.GetPart("04").CurrentPresentation
					Case "FK-EU-2014", "FKS-EU-2014", "FKR-EU-2014", "FKRS-EU-2014", "FKRS-EU-AIRTRAN-2014", "FK-EU-TRANSFER-2014", "FKS-EU-TRANSFER-2014", "FK2-EU-2014", "FK2-DV-2014", "FKA2-EU-2014", "FK2-EU-TRANSFER-2014"
						Return newOrderCode.GetPart("04").CurrentPresentation
					Case "EK2-EU-2014"
						Return newOrderCode.GetPart("04").CurrentPresentation
					Case "EK-EU-2014"
						Return newOrderCode.GetPart("05").CurrentPresentation
					Case Else
						Return Nothing
				End Select
			ElseIf oldOrderCode IsNot Nothing Then
				' Legacy codes have a single attachment slot, so Attachment, Attachment1 and
				' Attachment2 all return the same Part value.
				Return oldOrderCode.Part(eOrderCodePart.Attachment)
			Else
				Return Nothing
			End If
		End Get
	End Property
	Public ReadOnly Property Attachment2 As String Implements ICode.Attachment2
		Get
			Dim newOrderCode = GetOriginalOrderCode(Of IOrderCode)()
			Dim oldOrderCode = GetOriginalOrderCode(Of IOrdercodeBase)()

			If newOrderCode IsNot Nothing Then
				Select Case (Me.Serie.Trim().ToUpper())
					Case "FK-EU", "FKS-EU", "FKR-EU", "FKRS-EU", "FK-EU-AIRTRANSFER", "EK-EU"

						Return newOrderCode.GetPart("05").CurrentPresentation
					Case "FK-EU-2014", "FKS-EU-2014", "FKR-EU-2014", "FKRS-EU-2014", "FKRS-EU-AIRTRAN-2014", "FK-EU-TRANSFER-2014", "FKS-EU-TRANSFER-2014", "FK2-EU-2014", "FK2-DV-2014", "FKA2-EU-2014", "FK2-EU-TRANSFER-2014"
						Return newOrderCode.GetPart("05").CurrentPresentation
					' For EK-EU-2014 the parts are swapped relative to Attachment1 (04 here, 05
					' there); EK-JZ-2014 and EK2-EU-2014 read 04 in both properties.
					Case "EK-EU-2014", "EK-JZ-2014", "EK2-EU-2014"
						Return newOrderCode.GetPart("04").CurrentPresentation
					Case Else
						Return Nothing
				End Select
			ElseIf oldOrderCode IsNot Nothing Then
				Return oldOrderCode.Part(eOrderCodePart.Attachment)
			Else
				Return Nothing
			End If
		End Get
	End Property
#End Region

#Region " Constructors "

	''' <summary>
	''' No type check happens here; an object of neither format is only rejected later, when a
	''' property consults IsNewOrderCode and it throws.
	''' </summary>
	Public Sub New(orderCode As Object)
		Me.OriginalOrderCode = orderCode
	End Sub

#End Region

#Region " Methods "
	Public Function GetOriginalOrderCode(Of TOrderCode As Class)() As TOrderCode Implements ICode.GetOriginalOrderCode
		Try
			' The direct cast succeeds whenever the wrapped object already implements the
			' requested type, for example an IOrderCode requested as IOrderCode.
			Dim v = TryCast(OriginalOrderCode, TOrderCode)
			If v IsNot Nothing Then Return v
		Catch ex As Exception
		End Try

		' Only requests for IOrderCode fall back to unwrapping an OrdercodeAdapter. Any other
		' failed cast returns Nothing, including IOrdercodeBase requested on a newer code, and the
		' Accessory and Attachment properties rely on that to choose their branch.
		If GetType(TOrderCode).Equals(GetType(IOrderCode)) Then
			Dim convertedOrderCode = TryCast(OriginalOrderCode, OrdercodeAdapter)
			If convertedOrderCode IsNot Nothing Then Return DirectCast(CObj(convertedOrderCode.GetOrdercode()), TOrderCode)
		End If
		Return Nothing
	End Function
#End Region

#Region " Interfaces "

#Region "ICode"

	''' <summary>
	''' Checked in order: IOrderCode or OrdercodeAdapter means new, otherwise IOrdercodeBase means
	''' legacy. Anything else, including a wrapped Nothing, throws InvalidOperationException, so
	''' branching callers never silently pick a format.
	''' </summary>
	Private ReadOnly Property IsNewOrderCode As Boolean? Implements ICode.IsNewOrderCode
		Get
			If TypeOf OriginalOrderCode Is IOrderCode OrElse TypeOf OriginalOrderCode Is OrdercodeAdapter Then
				Return True
			ElseIf TypeOf OriginalOrderCode Is IOrdercodeBase Then
				Return False
			Else
				Throw New InvalidOperationException
			End If
		End Get
	End Property

	''' <summary>
	''' The wrapper keeps no copy of its own; the values are set on the wrapped code or, for an
	''' adapter, on the object its GetOrdercode returns.
	''' </summary>
	Public Sub SetParent(series As String, ordercode As String) Implements ICode.SetParent
		If IsNewOrderCode Then
			With GetOriginalOrderCode(Of IOrderCode)()
				.ParentSeries = series
				.ParentOrdercode = ordercode
			End With
		Else
			With GetOriginalOrderCode(Of IOrdercodeBase)()
				.ParentSeries = series
				.ParentOrdercode = ordercode
			End With
		End If
	End Sub

#End Region

#End Region
End Class
