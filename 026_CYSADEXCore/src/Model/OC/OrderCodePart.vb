Imports System.Runtime.Serialization
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOO

Namespace Model.OC
	''' <summary>
	''' Represents an OrderCode part.
	''' </summary>
	<Serializable, DataContract()>
	Public Class OrderCodePart
		Inherits SegmentView
		Implements IOrderCodePart
		Implements IDeserializationCallback

#Region "Repositories and Factories"
#End Region 'Repositories and Factories

#Region "Constructors"
		Friend Sub New()
			_AccessState = AccessState.RelevantChangeable
			InitData()
		End Sub

		Private Sub InitData()
			' An existing option list is kept; only a missing one is replaced by an empty list.
			If _OrderCodeOptions Is Nothing Then _OrderCodeOptions = New List(Of IOC.IOrderCodeOption)()
			' This also runs after deserialization, where the caller restores the saved access
			' state afterwards.
			_AccessState = AccessState.RelevantChangeable
		End Sub

		Private Sub OnDeserializing()
			Dim savedState As AccessState = _AccessState
			InitData()
			_AccessState = savedState
		End Sub

		Public Overrides Sub OnDeserialization(ByVal sender As Object)
			' The base type is restored first, then this part's option list is initialised and its
			' access state kept.
			MyBase.OnDeserialization(sender)
			OnDeserializing()
		End Sub

#End Region 'Constructors

#Region "Fields"
		<DataMember()>
		Private _OrderCodeOptions As List(Of IOrderCodeOption)

		<DataMember()>
		Private _AccessState As AccessState

		<DataMember()>
		Private _Title As String

		<DataMember()>
		Private _PartType As PartType

		<DataMember()>
		Private _GenConvRelevant As Boolean
#End Region 'Fields

#Region "Methods"
		Friend Sub SetTitle(ByVal title As String)
			_Title = title
		End Sub

		Friend Sub AddOrderCodeOption(ByVal ocOption As OrderCodeOption)
			' Root and parent are set before the option is added, so the list never holds an
			' option that points elsewhere.
			ocOption.SetRoot(Root)
			ocOption.SetParent(Me)
			_OrderCodeOptions.Add(ocOption)
		End Sub

		Friend Sub SetKey(ByVal value As String)
			_Key = value
		End Sub

        Friend Sub SetIndex(value As Integer)
            _Index = value
        End Sub

		''' <summary> Setzt den Zustand eines OC-Options </summary>
		''' <param name="newState"></param>
		Public Sub SetState(newState As AccessState) Implements IOrderCodePart.SetState
			_AccessState = newState
		End Sub

		Friend Sub SetPartType(ByVal value As PartType)
			_PartType = value
		End Sub

		Sub SetGenConvRelevant(ByVal value As Boolean) Implements IOrderCodePart.SetGenConvRelevant
			_GenConvRelevant = value
		End Sub

		''' <summary> Nicht selbst implementiert.... neuer Code siehe DC </summary>
		Function GetSignature(ByVal key As String) As ISignature Implements IOrderCodePart.GetSignature
			Return MyBase.GetSignature(key)
		End Function

		''' <summary>Title of this part.</summary>
		Public ReadOnly Property Title() As String Implements IOrderCodePart.Title
			Get
				Return _Title
			End Get
		End Property

		''' <summary>Index of this part.</summary>
		Public ReadOnly Property Index() As Integer
			Get
				Return _Index
			End Get
		End Property

		''' <summary>Number of options of this part.</summary>
		Public ReadOnly Property OptionsCount() As Integer Implements IOrderCodePart.OptionsCount
			Get
				Return _OrderCodeOptions.Count
			End Get
		End Property

		''' <summary>Current presentation of this part including the presentations of its relevant options.</summary>
		Public ReadOnly Property CurrentPresentation() As String Implements IOrderCodePart.CurrentPresentation
			Get
				Dim intPresentation As String = String.Empty
				If CurrentSignature IsNot Nothing AndAlso CurrentSignature.Presentation IsNot Nothing Then intPresentation = CurrentSignature.Presentation
				Dim preChar As String = String.Empty
				For i As Integer = 0 To _OrderCodeOptions.Count - 1
					' Options in either not-relevant state are left out of the displayed code
					' entirely.
					If Not _OrderCodeOptions(i).AccessState = AccessState.NotRelevant And Not _OrderCodeOptions(i).AccessState = AccessState.NotRelevantChangeable Then
						If Not _OrderCodeOptions(i).CurrentPresentation Is String.Empty Then
							preChar = _OrderCodeOptions(i).PreCharacter
							' The pre-character is inserted only between pieces. With signature
							' "AB" and options "1" (pre-character "-") and "2" (pre-character
							' "."), the result is "AB-1.2".
							If Not intPresentation Is "" Then intPresentation += preChar
							intPresentation += _OrderCodeOptions(i).CurrentPresentation
						End If
					End If
				Next
				Return intPresentation
			End Get
		End Property

#Region "Create reg Ex"

		''' <summary>Creates a regex for this segment. </summary>
		''' <remarks>Returns String.Empty if no current signature or current presentation</remarks>
		Friend Function CreateRegex(ByVal omitReferences As List(Of OrderCodeOptionReference)) As String Implements IOrderCodePart.CreateRegex
			Dim intRegEx As String = String.Empty
			If CurrentSignature IsNot Nothing AndAlso CurrentSignature.Presentation IsNot Nothing Then intRegEx = CurrentSignature.Presentation

			Dim preChar As String = String.Empty
			For Each [option] As IOrderCodeOption In _OrderCodeOptions
				' Options in either not-relevant state add nothing to the pattern, even when
				' listed in omitReferences.
				If [option].AccessState <> AccessState.NotRelevant AndAlso Not [option].AccessState = AccessState.NotRelevantChangeable Then
					' omitReferences must not be Nothing, because Any throws on a null source. An
					' option counts as omitted only when both its part key and its option key
					' match, so the same option key in another part does not match.
					Dim omit As Boolean = omitReferences.Any(Function(r) r.PartKey = [option].Parent.Key AndAlso r.OptionKey = [option].Key)
					If Not [option].CurrentPresentation Is String.Empty Then
						If omit Then
							preChar = [option].PreCharacter
							If Not intRegEx Is String.Empty Then
								' An omitted option becomes an optional group of letters, digits,
								' "_" or "-", led by its pre-character. With signature "AB" and
								' pre-character "-", the result so far is "AB(-[A-Za-z0-9_-]+)?".
								intRegEx += String.Format("({0}[A-Za-z0-9_-]+)?", preChar)
							Else
								' Nothing precedes this option, so the group has no pre-character,
								' in the same way that the displayed code never starts with one.
								intRegEx += "([A-Za-z0-9_-]+)?"
							End If
						Else
							preChar = [option].PreCharacter
							If Not intRegEx Is String.Empty Then intRegEx += preChar
							intRegEx += [option].CurrentPresentation
						End If
					Else
						' An omitted option without a current presentation still adds its optional
						' group, and here the pre-character is always included, even at the start.
						If omit Then
							preChar = [option].PreCharacter
							intRegEx += String.Format("({0}[A-Za-z0-9_-]+)?", preChar)
						End If
					End If
				End If
			Next
			Return intRegEx
		End Function

		''' <summary>
		''' Creates a generic regex for this Segment.
		''' </summary>
		Friend Function CreateGenericRegex(ByVal omitReferences As List(Of OrderCodeOptionReference)) As String Implements IOrderCodePart.CreateGenericRegex
			Dim intRegEx As String = String.Empty
			Dim firstOption As Boolean = True
			Dim separator As String = String.Empty
			If CurrentSignature IsNot Nothing AndAlso CurrentSignature.Presentation IsNot Nothing Then
				intRegEx = CurrentSignature.Presentation
				' The separator is "-" only when a signature presentation exists and the part has
				' more than one option; otherwise it stays empty.
				If GetOptions().Count > 1 Then separator = "-"
			End If

			For Each [option] As IOrderCodeOption In _OrderCodeOptions
				' Each option builds its own piece of the pattern from the omit list, the
				' accumulated string, the first-option flag and the separator.
				[option].CreateGenericOptionRegEx(omitReferences, intRegEx, firstOption, separator, [option])
			Next
			Return intRegEx
		End Function

#End Region 'Create reg Ex


#Region "InterfaceImplementations"

#Region "IOrderCodePart"

#Region "IElementView"

#Region "IHasSignatures"

        Public Overrides ReadOnly Property CurrentSignature() As ISignature
            Get
                Return MyBase.CurrentSignature
            End Get
        End Property

#End Region 'IHasSignatures

#End Region 'IElementView

#Region "IOrderCodeView"

#Region "IHasOptions"

		''' <summary> Gets the [OrderCodeOption] assigned to the given index.</summary>
		Public Function GetOption(ByVal index As Integer) As IOrderCodeOption Implements IOrderCodePart.GetOption
			' An index out of range returns Nothing instead of throwing.
			Return If(index >= 0 AndAlso index < _OrderCodeOptions.Count, _OrderCodeOptions.Item(index), Nothing)
		End Function

		''' <summary>Gets the [OrderCodeOption] assigned to the given key. Throws an Exception if not key was committed.</summary>
		''' <remarks>Returns a Nothing reference is no [OrderCodeOption] was found.</remarks>
		Public Function GetOption(ByVal key As String) As IOrderCodeOption Implements IOrderCodePart.GetOption
			' A Nothing or empty key throws ArgumentException. If keys repeat, the first matching
			' option in list order is returned.
			If String.IsNullOrEmpty(key) Then Throw New ArgumentException()

			Dim intFoundOption As IOrderCodeOption = Nothing
			For Each ItOrderCodeOption As IOrderCodeOption In _OrderCodeOptions
				If ItOrderCodeOption.Key = key Then
					intFoundOption = ItOrderCodeOption
					Exit For
				End If
			Next
			Return intFoundOption
		End Function

		Public Function GetOptions() As List(Of IOC.IOrderCodeOption) Implements IOrderCodePart.GetOptions
			' This returns the internal list itself, not a copy, so changes to it change this
			' part.
			Return _OrderCodeOptions
		End Function

        ''' <returns>OCOptions which AccessState is equal to given state</returns>
        Public Function GetOptions(ByVal state As AccessState) As List(Of IOC.IOrderCodeOption) Implements IOrderCodePart.GetOptions
            Dim foundOptions = New List(Of IOC.IOrderCodeOption)()
            ' A new list is built on each call, in the part's option order, and may be empty.
            foundOptions.AddRange(_OrderCodeOptions.Where(Function(o) o.AccessState = state))
            Return foundOptions
        End Function

		''' <returns>OCOptions which AccessState is equal to given ones</returns>
		Public Function GetOptions(ParamArray accessStates() As AccessState) As List(Of IOC.IOrderCodeOption) Implements IOrderCodePart.GetOptions
			Dim foundOptions = New List(Of IOC.IOrderCodeOption)()
			foundOptions.AddRange(_OrderCodeOptions.Where(Function(o) accessStates.Contains(o.AccessState)))
			Return foundOptions
		End Function

#End Region 'IHasOptions

#Region "IHasSignatures"

		Public Function GetSignatures() As Model.IOC.ISignatureSet Implements IOrderCodePart.GetSignatures
			Return _Signatures
		End Function

#End Region 'IHasSignatures

#End Region 'IOrderCodeView

#Region "IOrderCodePart"

		Private ReadOnly Property IOrderCodePart_CurrentSignature() As ISignature Implements IOrderCodePart.CurrentSignature
			Get
				Return CurrentSignature
			End Get
		End Property

		Public Function SetCurrent(ByVal signature As ISignature) As Boolean Implements IOrderCodePart.SetCurrent
			Return SetCurrentSignature(signature.SignaturKey, True)
		End Function

		''' <summary>The options whose key is the name of the given type.</summary>
		Public Function GetOptions(type As OptionType) As List(Of IOrderCodeOption) Implements IOrderCodePart.GetOptions
			Return _OrderCodeOptions.Where(Function(o) String.Equals(o.Key, type.ToString(), StringComparison.OrdinalIgnoreCase)).ToList()
		End Function

		Private ReadOnly Property IOrderCodePart_Key() As String Implements IOrderCodePart.Key
			Get
				Return Key
			End Get
		End Property

		''' <summary>Type of this part.</summary>
		Public ReadOnly Property PartType() As PartType Implements IOrderCodePart.PartType
			Get
				Return _PartType
			End Get
		End Property

		''' <summary>Sets the signature assigned to the given key as current signature. Throws an Exception if value is Nothing or an invalid input was commited.</summary>
		Public Function SetCurrent(ByVal key As String) As Boolean Implements IOrderCodePart.SetCurrent
			Return SetCurrentSignature(key, True)
		End Function

		Friend Function SetCurrentQuiet(ByVal key As String) As Boolean
			' This differs from SetCurrent only in passing False instead of True to
			' SetCurrentSignature.
			Return SetCurrentSignature(key, False)
		End Function

		''' <summary>Gets the access state of this OrderCodePart.</summary>
		Public Overrides ReadOnly Property AccessState() As AccessState Implements IOrderCodePart.AccessState
			Get
				Return _AccessState
			End Get
		End Property

		Public ReadOnly Property PostCharacter() As String Implements IOrderCodePart.PostCharacter
			Get
				Return _PreCharacter
			End Get
		End Property

#End Region 'IOrderCodePart
#End Region 'IOrderCodePart
#End Region 'InterfaceImplementations

		Protected Overrides Sub PropagateRoot(ByVal oc As IOrderCode)
			For Each it As IOrderCodeOption In _OrderCodeOptions
				' Every option must be an OrderCodeOption, or DirectCast throws
				' InvalidCastException.
				DirectCast(it, OrderCodeOption).SetRoot(oc)
			Next
		End Sub

		''' <summary>
		'''  Overridden <see cref="M:System.Object.ToString">ToString</see> method of type <see cref="T:CYSADEX.Core.Model.OC.OrderCodePart">Me</see>.
		''' </summary>
		''' <returns>Current presentation of this object.</returns>
		Public Overrides Function ToString() As String
			' With key "K1", title "Housing" and presentation "AB-1", this gives "K1 (Housing):
			' AB-1".
			Return String.Format("{0} ({1}): {2}", Key, Title, CurrentPresentation)
		End Function

#Region "ITSoftStructureObject"
		''' <summary>
		''' Gets if this OrderCodepart is used for the GenConvertion.
		''' </summary>
		''' <value>
		'''   <c>true</c> if used for GenConv); otherwise, <c>false</c>.
		''' </value>
		Public ReadOnly Property GenConvRelevant() As Boolean Implements IOrderCodePart.GenConvRelevant
			Get
				Return Me._GenConvRelevant
			End Get
		End Property


#End Region 'ITSoftStructureObject

        ''' <summary>
        ''' Clones the part with his options
        ''' </summary>
        ''' <returns></returns>
        Public Function ClonePartWithTools() As Object
            ' The constructor resets the access state to RelevantChangeable, so it is copied
            ' explicitly right after.
            Dim newPart As New OrderCodePart
            ' Copy Part's attributes
            newPart._AccessState = Me._AccessState
            newPart._Key = Me._Key
            newPart._PartType = Me._PartType
            newPart._PreCharacter = Me._PreCharacter
            newPart._SegmentFormat = Me._SegmentFormat
            newPart._Title = Me._Title
            newPart._Unit = Me._Unit
            newPart._GenConvRelevant = Me._GenConvRelevant
            newPart._Index = Me._Index
            ' Copy Part's "children" e.g. signatures and options and pass the parent part object to them
            CopyOrdercodePartSignaturesWithTools(newPart)
            CopyOrdercodeOptionsWithTools(newPart)
            Return newPart
        End Function

        ''' <summary>
        ''' Clones all signatures
        ''' </summary>
        ''' <param name="part"></param>
        ''' <remarks></remarks>
        Private Sub CopyOrdercodePartSignaturesWithTools(ByVal part As OrderCodePart)
            ' Every entry of the signature set must be a Signature; a failing cast or clone is
            ' wrapped in the same clone error.
            For Each sig As Signature In (Me.GetSignatures())
                Try
                    Dim newSig As ISignature = DirectCast(sig.Clone(), ISignature)
                    ' Set Value war bei _Clone implementiert nur der BaseTyp wurde kopiert
                    newSig.SetValue(sig.GetValue(Of Object))
                    ' Parent Part des KopieTeils setzen
                    newSig.SetParent(part)
                    part.AddSignature(newSig, False)
                    ' The copy whose SignaturKey matches the current signature becomes current in
                    ' the new part through SetCurrentSignatureWithoutRulesForTools.
                    If Me.CurrentSignature IsNot Nothing AndAlso newSig.SignaturKey.Equals(Me.CurrentSignature.SignaturKey) Then
                        part.SetCurrentSignatureWithoutRulesForTools(DirectCast(Me.CurrentSignature, Signature).SignaturKey)
                    End If
                Catch ex As Exception
                    ' Any failure stops the clone and is rethrown with the original as its inner
                    ' exception, so no partly built part is returned.
                    Throw New Exception("OrdercodePart-Clone Error", ex)
                End Try
            Next

        End Sub

        ''' <summary>
        ''' Clones all options
        ''' </summary>
        ''' <param name="newPart"></param>
        ''' <remarks></remarks>
        Private Sub CopyOrdercodeOptionsWithTools(ByVal newPart As OrderCodePart)

            For Each [option] As IOrderCodeOption In _OrderCodeOptions
                Try
                    ' This copy uses CloneWithoutSubscriber and, unlike CopyOrdercodeOptions, does
                    ' not copy CheckboxGroupId or Comment.
                    Dim newOption As OrderCodeOption = DirectCast([option].CloneWithoutSubscriber(), OrderCodeOption)

                    newOption.SetParent(newPart)
                    newOption.SetRoot(newPart.Root)

                    newPart.AddOrderCodeOption(newOption)

                    ' These relevance flags are set after the option has been added to the new
                    ' part.
                    newOption.SetGenConvRelevant([option].GenConvRelevant)
                    newOption.SetVDIColourRelevant([option].VDIColourRelevant)
                    newOption.Set700Relevant([option].Vdi700Relevant)
                Catch ex As Exception
                    Throw New Exception("OrdercodePart-Clone Error", ex)
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Clones the part with his options
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As Object Implements ICloneable.Clone
            ' This is the same as ClonePartWithTools, except that options are copied with Clone
            ' and also keep CheckboxGroupId and Comment.
            Dim newPart As New OrderCodePart
            ' Copy Part's attributes
            newPart._AccessState = Me._AccessState
            newPart._Key = Me._Key
            newPart._PartType = Me._PartType
            newPart._PreCharacter = Me._PreCharacter
            newPart._SegmentFormat = Me._SegmentFormat
            newPart._Title = Me._Title
            newPart._Unit = Me._Unit
            newPart._GenConvRelevant = Me._GenConvRelevant
            newPart._Index = Me._Index
            ' Copy Part's "children" e.g. signatures and options and pass the parent part object to set the parent key
            CopyOrdercodePartSignatures(newPart)
            CopyOrdercodeOptions(newPart)
            Return newPart
        End Function

        ''' <summary>
        ''' Clones all signatures
        ''' </summary>
        ''' <param name="part"></param>
        ''' <remarks></remarks>
        Private Sub CopyOrdercodePartSignatures(ByVal part As OrderCodePart)
            For Each sig As Signature In (Me.GetSignatures())
                Try
                    Dim newSig As ISignature = DirectCast(sig.Clone(), ISignature)
                    ' Set Value war bei _Clone implementiert nur der BaseTyp wurde kopiert
                    newSig.SetValue(sig.GetValue(Of Object))
                    ' Parent Part des KopieTeils setzen
                    newSig.SetParent(part)
                    part.AddSignature(newSig, False)
                    ' The current signature is matched by SignaturKey, the same way as in the
                    ' tools variant.
                    If Me.CurrentSignature IsNot Nothing AndAlso newSig.SignaturKey.Equals(Me.CurrentSignature.SignaturKey) Then
                        part.SetCurrentSignatureWithoutRulesForTools(DirectCast(Me.CurrentSignature, Signature).SignaturKey)
                    End If
                Catch ex As Exception
                    Throw New Exception("OrdercodePart-Clone Error", ex)
                End Try
            Next

        End Sub

        ''' <summary>
        ''' Clones all options
        ''' </summary>
        ''' <param name="newPart"></param>
        ''' <remarks></remarks>
        Private Sub CopyOrdercodeOptions(ByVal newPart As OrderCodePart)

            For Each [option] As IOrderCodeOption In _OrderCodeOptions
                Try
                    ' Clone is used here, whereas the tools variant uses CloneWithoutSubscriber.
                    Dim newOption As OrderCodeOption = DirectCast([option].Clone(), OrderCodeOption)

                    newOption.SetParent(newPart)
                    newOption.SetRoot(newPart.Root)

                    newPart.AddOrderCodeOption(newOption)

                    newOption.SetGenConvRelevant([option].GenConvRelevant)
                    newOption.SetVDIColourRelevant([option].VDIColourRelevant)
                    newOption.Set700Relevant([option].Vdi700Relevant)
                    ' These two values are copied only here, not in CopyOrdercodeOptionsWithTools.
                    newOption.SetCheckboxGroupId([option].CheckboxGroupId)
                    newOption.SetComment([option].Comment)
                Catch ex As Exception
                    Throw New Exception("OrdercodePart-Clone Error", ex)
                End Try
            Next
        End Sub

#End Region 'Methods

	End Class 'OrderCodePart

End Namespace 'CYSADEX.Core.Model.OC
