' Declares one signature, the concrete choice within an option. It carries its title, key,
' presentation, state and default or dynamic flags, and it can be reattached to another parent
' segment.
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Enumeration

Namespace Model.IOC
Public Interface ISignature
    Inherits ICloneable
    ReadOnly Property Title() As String
    ReadOnly Property SignaturKey As String
    ReadOnly Property RelevantCAD() As Boolean

    ReadOnly Property Description() As String
    ReadOnly Property Presentation() As String
    ReadOnly Property Parent() As ISegmentView
    ReadOnly Property State() As AccessStateSignature
    ReadOnly Property IsDefault() As Boolean
    ReadOnly Property IsDynamic() As Boolean
    ''' <summary>
    ''' Range is a String here, unlike IOrderCodeOption.Range, which is an IRange.
    ''' </summary>
    ReadOnly Property Range() As String
    ''' <summary>
    ''' The caller chooses the type argument, so reading with a T that differs from the stored value
    ''' is the caller's responsibility.
    ''' </summary>
    Function GetValue(Of T)() As T
    Sub SetValue(Of T)(ByVal value As T)
    Sub SetParent(ByVal parent As ISegmentView)
    ReadOnly Property GenConvTargetReference() As String
    ReadOnly Property GenConvPresentation() As String
    Sub SetDescription(ByVal description As String)
    Sub SetSignatureTitle(title As String)


End Interface

End Namespace
