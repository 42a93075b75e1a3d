' Wraps an existing signature so that its title and description come out in the current language.
' Both pass through the supplied translator delegate on every read, while the other members
' forward to the wrapped signature unchanged. Construction writes the title override, or the
' current title when none is given, back into the wrapped signature. The override is therefore
' visible to every holder of that signature, and it is itself translated when Title is read.
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC

Public Class SignatureLang
    Implements ISignature

    ''' <summary>
    ''' The wrapped signature holds all signature state; besides it, this class keeps only the
    ''' translator.
    ''' </summary>
    Private _signature As ISignature
    Private _translator As DTranslator

    ''' <summary>
    ''' Maps a text such as a title or description to its local-language text.
    ''' </summary>
    Public Delegate Function DTranslator(key As String) As String

    ''' <summary>
    ''' initialize a interface to a signature with a given language dependent signature presentation
    ''' </summary>
    ''' <param name="sig">signature</param>
    ''' <param name="translator">delegate to translate the description into local language if possible</param>
    ''' <param name="titleOverride">title wich overwrites <see cref="ISignature.Title"/></param>
    Public Sub New(sig As ISignature, translator As DTranslator, Optional titleOverride As String = Nothing)
        _signature = sig
        _translator = translator
        ' Runs after both fields are set, because it reads and writes through _signature.
        SetSignatureTitle(titleOverride)
    End Sub

#Region "ISignature Members"
    ''' <summary>
    ''' reads the description translated into the current language
    ''' </summary>
    Public ReadOnly Property Description As String Implements ISignature.Description
        Get
            ' The text is translated on each read rather than cached, so later changes in the
            ' translator's output show up at once. A Nothing translator makes this property throw.
            Return _translator.Invoke(_signature.Description)
        End Get
    End Property

    ''' <summary>
    ''' Value reads and writes go straight to the wrapped signature, with no translation applied.
    ''' </summary>
    Public Function GetValue(Of T)() As T Implements ISignature.GetValue
        Return _signature.GetValue(Of T)()
    End Function

    Public ReadOnly Property Parent As ISegmentView Implements ISignature.Parent
        Get
            Return _signature.Parent
        End Get
    End Property

    Public ReadOnly Property Presentation As String Implements ISignature.Presentation
        Get
            Return _signature.Presentation
        End Get

    End Property
    Public ReadOnly Property Range As String Implements ISignature.Range
        Get
            Return _signature.Range
        End Get

    End Property

    Public Sub SetParent(newParent As ISegmentView) Implements ISignature.SetParent
        _signature.SetParent(newParent)
    End Sub

    Public Sub SetValue(Of T)(value As T) Implements ISignature.SetValue
        _signature.SetValue(Of T)(value)
    End Sub

    Public ReadOnly Property SignaturKey As String Implements ISignature.SignaturKey
        Get
            Return _signature.SignaturKey
        End Get
    End Property

    Public ReadOnly Property State As AccessStateSignature Implements ISignature.State
        Get
            Return _signature.State
        End Get
    End Property
    ''' <summary>
    ''' reads the title translated into the current language
    ''' </summary>
    Public ReadOnly Property Title As String Implements ISignature.Title
        Get
            ' The title set in the constructor is stored in the wrapped signature, so this
            ' property translates the override too.
            Return _translator.Invoke(_signature.Title)
        End Get

    End Property
    ''' <inheritdoc />
    Public ReadOnly Property RelevantCAD As Boolean Implements ISignature.RelevantCAD
        Get
            Return _signature.RelevantCAD
        End Get
    End Property

    ''' <inheritdoc />
    Public Function Clone() As Object Implements ICloneable.Clone
        Throw New NotImplementedException("Clone-Method not implemented")
    End Function

    ''' <inheritdoc />
    Public ReadOnly Property IsDefault As Boolean Implements ISignature.IsDefault
        Get
            Return _signature.IsDefault
        End Get
    End Property

    ''' <inheritdoc />
    Public ReadOnly Property IsDynamic As Boolean Implements ISignature.IsDynamic
        Get
            Return _signature.IsDynamic
        End Get
    End Property

    ''' <inheritdoc />
    Public ReadOnly Property GenConvTargetReference As String Implements ISignature.GenConvTargetReference
        Get
            Return _signature.GenConvTargetReference
        End Get
    End Property

    ''' <inheritdoc />
    Public ReadOnly Property GenConvPresentation As String Implements ISignature.GenConvPresentation
        Get
            Return _signature.GenConvPresentation
        End Get
    End Property

    ''' <inheritdoc />
    Public Sub SetDescription(newDescription As String) Implements ISignature.SetDescription
        Throw New NotImplementedException("not implemented")
    End Sub

    ''' <inheritdoc />
    Private Sub SetSignatureTitle(newTitle As String) Implements ISignature.SetSignatureTitle
        ' With two arguments, If() falls back to the current title when newTitle is Nothing, so
        ' passing Nothing rewrites the same title. An empty string is still applied as given.
        _signature.SetSignatureTitle(If(newTitle, _signature.Title))
    End Sub

#End Region
End Class
