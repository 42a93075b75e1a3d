' Converts an order code into a compact text and parses such text into a series plus a list of
' part or option modifications. Building a string from an IOrderCode goes through
' CreateStringFromOrderCode and then the string parser, so both constructors end with the same
' fields. Segments are separated by '#' and fields within a segment by '$'. The original text is
' kept and returned by ToString.
Imports El = CYSADEX.Core.Model.IOC
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Text
Imports System.Runtime.Serialization

Namespace Model.OC

    <Serializable>
    <DataContract>
    <KnownType("GetKnownTypes")>
    Public Class OrderCodeString
        Implements El.IOrderCodeString

        ''' <summary>
        ''' Filled in segment order by the string constructor; typed as the interface, so
        ''' GetKnownTypes must list the concrete class.
        ''' </summary>
        <DataMember>
        Private _Modifications As IList(Of El.IOrderCodeString.IModification)

        <DataMember>
        Private _Series As String

        ''' <summary>
        ''' Kept verbatim so ToString returns exactly the parsed text.
        ''' </summary>
        <DataMember>
        Private _OrderCodeString As String

        Public ReadOnly Property Modifications As IEnumerable(Of El.IOrderCodeString.IModification) Implements El.IOrderCodeString.Modifications
            Get
                Return _Modifications
            End Get
        End Property

        Public ReadOnly Property Series As String Implements El.IOrderCodeString.Series
            Get
                Return _Series
            End Get
        End Property

        Public Sub New(ocString As String)
            _OrderCodeString = ocString
            ' Precondition: every segment after the first holds at least one '$', since
            ' partSplit(1) is read whenever there are not exactly two fields.
            Dim split = ocString.Split("#"c)
            Array.Reverse(split)
            ' The array is reversed before being pushed, so Pop returns segments in their original
            ' left-to-right order.
            Dim splitStack As New Stack(Of String)(split)
            ' The first segment is always the series, even when the text has no '#'.
            _Series = splitStack.Pop()
            _Modifications = New List(Of El.IOrderCodeString.IModification)
            While splitStack.Count > 0
                Dim partSplit() As String = {}
                Dim modificationString = splitStack.Pop()
                partSplit = modificationString.Split("$"c)
                Dim partKey = partSplit(0)
                ' Two fields mean part and signature; three mean part, option and signature. For
                ' "P2$O3$~12.5" this gives part P2, option O3 and signature "~12.5".
                Dim optionKey = If(partSplit.Count() = 2, Nothing, partSplit(1))
                Dim signatureKey = partSplit.Last
                ' A leading '~' marks a dynamic value and is stripped, so the last example stores
                ' 12.5 with IsDynamicSignature True.
                Dim dynamic As Boolean = signatureKey.StartsWith("~")
                If dynamic Then
                    signatureKey = signatureKey.Substring(1)
                End If
                _Modifications.Add(New Modification(partKey, optionKey, signatureKey, dynamic))
            End While
        End Sub

        Public Sub New(oc As El.IOrderCode)
            ' Delegates to the string parser so both paths fill the fields identically.
            Me.New(CreateStringFromOrderCode(oc))
        End Sub

        Private Shared Function CreateStringFromOrderCode(oc As El.IOrderCode) As String
            Dim stringBuilder As New StringBuilder(oc.Serie)
            For Each part In oc.GetParts()
                ' Only parts that are Changeable or RelevantNotChangeable contribute; other parts
                ' and all their options are skipped.
                If part.AccessState = Enumeration.AccessState.Changeable OrElse part.AccessState = Enumeration.AccessState.RelevantNotChangeable Then
                    ' Default or missing signatures are left out, keeping the text to deviations
                    ' from the defaults.
                    If part.CurrentSignature IsNot Nothing AndAlso Not part.CurrentSignature.IsDefault Then
                        stringBuilder.AppendFormat("#{0}${1}", part.Key, part.CurrentSignature.SignaturKey)
                    End If
                    ' Options are written even when their part's own signature was omitted.
                    For Each opt In part.GetOptions()
                        If opt.AccessState = Enumeration.AccessState.Changeable OrElse opt.AccessState = Enumeration.AccessState.RelevantNotChangeable Then
                            If opt.CurrentSignature IsNot Nothing AndAlso Not opt.CurrentSignature.IsDefault Then
                                If opt.CurrentSignature.IsDynamic Then
                                    ' Dynamic options store their current value behind '~' instead
                                    ' of a signature key, matching the parser's '~' check.
                                    stringBuilder.AppendFormat("#{0}${1}$~{2}", part.Key, opt.Key, opt.CurrentSignature.GetValue(Of String)())
                                Else
                                    stringBuilder.AppendFormat("#{0}${1}${2}", part.Key, opt.Key, opt.CurrentSignature.SignaturKey)
                                End If
                            End If
                        End If
                    Next
                End If
            Next
            Return stringBuilder.ToString()
        End Function

        Public Overrides Function ToString() As String
            Return _OrderCodeString
        End Function

        ''' <summary>
        ''' Named by the KnownType attribute so the data contract serializer accepts the private
        ''' Modification class inside _Modifications.
        ''' </summary>
        Private Shared Function GetKnownTypes() As IEnumerable(Of Type)
            Return {GetType(Modification)}
        End Function

        <Serializable>
        <DataContract>
        Private Class Modification
            Implements El.IOrderCodeString.IModification

            <DataMember>
            Private _PartKey As String

            <DataMember>
            Private _OptionKey As String

            <DataMember>
            Private _SignatureKey As String

            <DataMember>
            Private _IsDynamicSignature As Boolean

            Public ReadOnly Property PartKey As String Implements El.IOrderCodeString.IModification.PartKey
                Get
                    Return _PartKey
                End Get
            End Property

            Public ReadOnly Property OptionKey As String Implements El.IOrderCodeString.IModification.OptionKey
                Get
                    Return _OptionKey
                End Get
            End Property

            Public ReadOnly Property SignatureKey As String Implements El.IOrderCodeString.IModification.SignatureKey
                Get
                    Return _SignatureKey
                End Get
            End Property

            Public ReadOnly Property IsDynamicSignature As Boolean Implements El.IOrderCodeString.IModification.IsDynamicSignature
                Get
                    Return _IsDynamicSignature
                End Get
            End Property

            Public Sub New(partKey As String, optionKey As String, signatureKey As String, isDynamicSignature As Boolean)
                _PartKey = partKey
                _OptionKey = optionKey
                _SignatureKey = signatureKey
                _IsDynamicSignature = isDynamicSignature
            End Sub
        End Class
    End Class
End Namespace
