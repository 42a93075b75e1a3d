Imports CommonServiceLocator
Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC

'''<summary>
''' Abstract base class for order data classes in the Wizard.
'''</summary>
<Serializable()>
<DataContract>
Public MustInherit Class NamedBaseData
    Implements IDisposable

#Region "Public Enumerations"

    #Region "Enum Context"

    ''' <summary>
    ''' Context tells which part of a room an option list or control panel is built for. Unknown
    ''' (0) is the default wherever a context argument is optional.
    ''' </summary>
    Public Enum Context
        Unknown = 0
        FumeCupboard = 1
        VariableSupplyExtractAir = 2
        RoomControlOutput = 3
        RoomControlInput = 4
    End Enum

#End Region ' Enum Context

#End Region ' Public Enumerations

    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(NamedBaseData).FullName)
    Private Shared ReadOnly LogType As String = "NamedBaseData"

#Region "Public Properties"

#Region "Name"

    Public ReadOnly Property Name As String
        Get
            Return _Name
        End Get
    End Property

    <DataMember()>
    Private _Name As String

#End Region 'Name

#Region "Description"

    Public Event DescriptionChanged(sender As NamedBaseData)


    Public ReadOnly Property Description As String
        Get
            Return _Description
        End Get
    End Property

    <DataMember()>
    Private _Description As String

    <DataMember()>
    Private _DescriptionKey As String

#End Region 'Description

#Region "LongDescription"

    Public ReadOnly Property LongDescription As String
        Get
            Return _LongDescription
        End Get
    End Property


    <DataMember()>
    Private _LongDescription As String

    <DataMember()>
    Private _LongDescriptionKey As String

#End Region 'LongDescription


#Region "SignatureKey"

    Public ReadOnly Property SignatureKey As String
        Get
            ' When no signature key was given, the translated short description serves as the
            ' key, so this value follows the current language.
            Return If(_SignatureKey Is Nothing, _Description, _SignatureKey)
        End Get
    End Property

    <DataMember()>
    Private _SignatureKey As String

    ''' <summary>
    ''' Returns the first entry of _SignatureKeys, in array order, that matches any signature in
    ''' the set; the order of the set does not matter. If none matches, the single _SignatureKey
    ''' is used, then the translated description.
    ''' </summary>
    Public ReadOnly Property SignatureKey(signatures As ISignatureSet) As String
        Get
            Dim result As String = _SignatureKey
            If _SignatureKeys Is Nothing = False Then
                For Each sigKey As String In _SignatureKeys
                    Dim found As Boolean = False
                    For Each signature As ISignature In signatures
                        If signature.SignaturKey.Equals(sigKey) Then
                            result = sigKey
                            found = True
                            Exit For
                        End If
                    Next
                    If found Then Exit For
                Next
            End If
            Return If(result Is Nothing, _Description, result)
        End Get
    End Property

    <DataMember()>
    Private _SignatureKeys As String()

#End Region

#End Region ' Public Properties

    ''' <summary>
    ''' Retranslates before returning this same instance, so callers get text in the current
    ''' language. Each read also raises DescriptionChanged.
    ''' </summary>
    Public ReadOnly Property RefreshedData As NamedBaseData
        Get
            OnLanguageChanged(Nothing)
            Return Me
        End Get
    End Property

    '''<summary>
    ''' Creates a new instance of this class.
    '''</summary>
    '''<param name="name">The name of this instance.</param>
    '''<param name="descriptionKey">The key of the short description of this instance.</param>
    '''<param name="longDescriptionKey">The key of the long description of this instance.</param>
    '''<param name="signatureKey">The key of the signature of this instance.</param>
    Protected Sub New(name As String, descriptionKey As String, longDescriptionKey As String, signatureKey As String)
        ' In the development environment the constructor returns at once. Name, keys and the
        ' language subscription are then never set, so Name and Description stay Nothing.
        If EnvironmentHelper.InDevelopmentEnvironment = True Then Return
        Dim notificationService As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        ' The subscription holds a delegate to this instance until Dispose removes it.
        If (notificationService IsNot Nothing) Then notificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
        _Name = name
        _DescriptionKey = descriptionKey
        _LongDescriptionKey = longDescriptionKey
        _SignatureKey = signatureKey
        ' Translates once here so Description is filled before any language change message
        ' arrives.
        OnLanguageChanged(Nothing)
    End Sub

    Protected Sub New(name As String, descriptionKey As String, longDescriptionKey As String, signatureKeys As String())
        Me.New(name, descriptionKey, longDescriptionKey, CType(Nothing, String))
        ' These keys are set after the chained constructor has translated. They are read only
        ' by SignatureKey(signatures), never by OnLanguageChanged.
        _SignatureKeys = signatureKeys
    End Sub

    ''' <inheritedoc/>
    Public Overrides Function Equals(obj As Object) As Boolean
        If (obj Is Nothing OrElse VBLang.IsDBNull(obj)) OrElse TypeOf obj Is NamedBaseData = False Then Return False
        ' Equality depends on Name alone, so instances with the same name are equal whatever
        ' their translated texts.
        Return _Name.Equals(CType(obj, NamedBaseData).Name)
    End Function

    Protected Sub OnLanguageChanged(message As LanguageChangedMessage)
        Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' The short key is always translated. The long key is translated only when set, so
        ' LongDescription stays Nothing for entries created without one.
        _Description = translator.Translate(_DescriptionKey)
        If _LongDescriptionKey IsNot Nothing Then _LongDescription = translator.Translate(_LongDescriptionKey)
        ' Raised on every retranslation, even when the text did not change.
        RaiseEvent DescriptionChanged(Me)
    End Sub

#Region "IDisposable Implementation"
#Disable Warning BC9022 ' Type should implement 'IDisposable.Dispose' by overriding the virtual method 'Dispose(disposing As Boolean)'.

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Führen Sie einen Bereinigungscode für ihre Ressourcen durch.
        Dispose(True)
        ' Da die Bereinigung bereits durch ''Dispose'' erfolgt ist, soll der GC Finalizer nicht umgehen
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Lets the subscriber be removed only once, however often Dispose is called.
    ''' </summary>
    Private myRessourcesDisposed As Boolean = False

    Protected Sub Dispose(disposing As Boolean)
        ' Cleanup errors are logged and swallowed, so Dispose never throws.
        Try
            ' Prüfen, ob bereits  aufgeräumt wurde
            If (myRessourcesDisposed = False) Then
                ' Prüfen, ob managed (geregelte) und nicht-managed aufgeräumt ist wird
                If (disposing) Then
                    ' Aufruf der Bereinigungsmethode für die managed verarbeiteten Ressourcen
                    Dim notificationService As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
                    If (notificationService IsNot Nothing) Then notificationService.RemoveSubscriber(Me)
                End If
            End If
            ' Setzen der Variable, um zu verhindern, dass der Speicher noch einmal beseitigt wird
            myRessourcesDisposed = True
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

#Enable Warning BC9022 ' Type should implement 'IDisposable.Dispose' by overriding the virtual method 'Dispose(disposing As Boolean)'.
#End Region

End Class
