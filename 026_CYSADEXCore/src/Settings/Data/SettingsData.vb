' Holds persisted settings data: application preferences, ERP values, global flags and price
' groups with user surcharge, rebate and comment. Each class carries DataContract and
' Serializable, and DataMember is placed on the private backing fields. The serialized names are
' therefore the field names, and renaming a field changes the stored format. Fields marked
' Obsolete keep DataMember, so they are still read and written even where no property exposes
' them. DataContractSerializer does not run constructors or field initializers, so deserialized
' objects hold only what the stream contains.
#Region " Imports/Options "

Option Explicit On
Option Infer Off
Option Strict On

Imports System.Runtime.Serialization
Imports CYSADEX.Core.Model.OC
Imports SkiaSharp
Imports CommonServiceLocator

#End Region

Namespace Settings.Data

#Region " Classes "

    ''' <summary>
    ''' Every property is a plain pass-through to its field, with no checks. Reference values such
    ''' as strings and lists are Nothing until they are assigned or deserialized.
    ''' </summary>
    <Serializable()> _
    <DataContract()> _
    Public Class SettingsApplicationData
#Region " Constructors "

#End Region

#Region " Properties "

        ''' <summary>
        ''' The contract name of this member is "_DataFolder", not "DataFolder", because the
        ''' attribute sits on the field.
        ''' </summary>
        <DataMember()> Private _DataFolder As String
        Public Property DataFolder As String
            Get
                Return Me._DataFolder
            End Get
            Set(value As String)
                Me._DataFolder = value
            End Set
        End Property
        <DataMember()> Private _PriceRefreshTimeout As Integer
        Public Property PriceRefreshTimeout As Integer
            Get
                Return Me._PriceRefreshTimeout
            End Get
            Set(value As Integer)
                Me._PriceRefreshTimeout = value
            End Set
        End Property
        ''' <summary>
        ''' SKColor is a SkiaSharp struct. When the value is absent from the stream, it stays at the
        ''' struct's zero value.
        ''' </summary>
        <DataMember()> Private _OkColor As SKColor
        Public Property OkColor As SKColor
            Get
                Return Me._OkColor
            End Get
            Set(value As SKColor)
                Me._OkColor = value
            End Set
        End Property
        <DataMember()> Private _WarningColor As SKColor
        Public Property WarningColor As SKColor
            Get
                Return Me._WarningColor
            End Get
            Set(value As SKColor)
                Me._WarningColor = value
            End Set
        End Property

        <DataMember()> Private _AllowPrintAndExportFilename As Boolean
        Public Property AllowPrintAndExportFilename As Boolean
            Get
                Return Me._AllowPrintAndExportFilename
            End Get
            Set(value As Boolean)
                Me._AllowPrintAndExportFilename = value
            End Set
        End Property
        ''' <summary>
        ''' The attribute list keeps this field in the contract with no property over it, so its
        ''' value only travels through serialization.
        ''' </summary>
        <Obsolete()> <DataMember()> Private _Fentario As String

        ''' <summary>
        ''' OBSOLETE, please remove
        ''' </summary>
        <Obsolete()> <DataMember()> Private _Shownews As Boolean

        ''' <summary>
        ''' OBSOLETE, please remove
        ''' </summary>
        <Obsolete()> <DataMember()> Private _PerformUpdate As Boolean

        ''' <summary>
        ''' OBSOLETE, please remove
        ''' </summary>
        <Obsolete()> <DataMember()> Private _NewsTimeStamp As DateTime

        ''' <summary>
        ''' OBSOLETE, please remove
        ''' </summary>
        <Obsolete()> <DataMember()> Private _LastInhouseCheck As DateTime

        ''' <summary>
        ''' OBSOLETE, please remove
        ''' </summary>
        <Obsolete()> <DataMember()> Private _Iso2LetterCode As String

        ''' <summary>
        ''' OBSOLETE, please remove
        ''' </summary>
        <Obsolete()> <DataMember()> Private _UpdateURL As String

        <DataMember()> Private _URL As String
        ''' <summary>
        ''' With the error flag set, any code that uses URL fails to compile, but _URL still takes
        ''' part in serialization.
        ''' </summary>
        <Obsolete("Moved URLS to app.config.", True)>
        Public Property URL As String
            Get
                Return Me._URL
            End Get
            Set(value As String)
                Me._URL = value
            End Set
        End Property

        ''' <summary>
        ''' OBSOLETE, please remove
        ''' </summary>
        <Obsolete()> <DataMember()> Private _Version As Version

        ''' <summary>
        ''' OBSOLETE, please remove
        ''' </summary>
        <Obsolete()> <DataMember()> Private _InternetAvailable As Boolean

        ''' <summary>
        ''' A non-generic Hashtable returned by reference: callers that change it change the stored
        ''' settings directly.
        ''' </summary>
        <DataMember()> Private _MessageCheckStates As Hashtable
        Public Property MessageCheckStates As Hashtable
            Get
                Return Me._MessageCheckStates
            End Get
            Set(value As Hashtable)
                Me._MessageCheckStates = value
            End Set
        End Property
        <DataMember()> Private _UseHtmlForSpecificationTexts As Boolean
        Public Property UseHtmlForSpecificationTexts As Boolean
            Get
                Return Me._UseHtmlForSpecificationTexts
            End Get
            Set(value As Boolean)
                Me._UseHtmlForSpecificationTexts = value
            End Set
        End Property

        ''' <summary>
        ''' OBSOLETE, please remove.
        ''' </summary>
        <Obsolete()> <DataMember()> Private _RemoteSettingsUri As Uri

        ''' <summary>
        ''' No constructor creates this list, so callers must handle Nothing before adding to it.
        ''' </summary>
        <DataMember()> Private _HiddenNodes As List(Of String)
        Public Property HiddenNodes As List(Of String)
            Get
                Return Me._HiddenNodes
            End Get
            Set(value As List(Of String))
                Me._HiddenNodes = value
            End Set
        End Property

        ''' <summary>
        ''' IsRequired:=False lets older data without this member load, leaving the flag False.
        ''' </summary>
        <DataMember(IsRequired:=False)> Private _PreferSingleSelection As Boolean
        Public Property PreferSingleSelection As Boolean
            Get
                Return Me._PreferSingleSelection
            End Get
            Set(value As Boolean)
                Me._PreferSingleSelection = value
            End Set
        End Property

        ''' <summary>
        ''' Holds ProjectView as integer value.
        ''' </summary>
        <DataMember()> Private _ProjectView As Integer
        ''' <summary>
        ''' Stored as a plain Integer; nothing here limits the range of values.
        ''' </summary>
        Public Property ProjectView As Integer
            Get
                Return Me._ProjectView
            End Get
            Set(value As Integer)
                Me._ProjectView = value
            End Set
        End Property

#End Region

    End Class

    <Serializable()> _
    <DataContract()> _
    Public Class SettingsERPData

        ''' <summary>
        ''' The three LDAP values are raw byte arrays. The getters return the stored array itself,
        ''' so changing its elements changes the settings.
        ''' </summary>
        <DataMember()> Private _LDAPPath As Byte()
        Public Property LDAPPath As Byte()
            Get
                Return Me._LDAPPath
            End Get
            Set(value As Byte())
                Me._LDAPPath = value
            End Set
        End Property
        <DataMember()> Private _LDAPUsername As Byte()
        Public Property LDAPUsername As Byte()
            Get
                Return Me._LDAPUsername
            End Get
            Set(value As Byte())
                Me._LDAPUsername = value
            End Set
        End Property
        <DataMember()> Private _LDAPPassword As Byte()
        Public Property LDAPPassword As Byte()
            Get
                Return Me._LDAPPassword
            End Get
            Set(value As Byte())
                Me._LDAPPassword = value
            End Set
        End Property
        ''' <summary>Stores new calculated export filename of BaaN </summary>
        <DataMember()> Private _ExportFileFullNameBaaN As String
        Public Property ExportFileFullNameBaaN As String
            Get
                Return Me._ExportFileFullNameBaaN
            End Get
            Set(value As String)
                Me._ExportFileFullNameBaaN = value
            End Set
        End Property
        ''' <summary>Stores new calculated export filename of LN</summary>
        <DataMember()> Private _ExportFileFullNameLN As String
        Public Property ExportFileFullNameLN As String
            Get
                Return Me._ExportFileFullNameLN
            End Get
            Set(value As String)
                Me._ExportFileFullNameLN = value
            End Set
        End Property
        ''' <summary>Stores new PatternPath</summary>
        <DataMember()> Private _PatternPath As String
        Public Property PatternPath As String
            Get
                Return Me._PatternPath
            End Get
            Set(value As String)
                Me._PatternPath = value
            End Set
        End Property
        ''' <summary>Stores color for action button style AND to be edited</summary>
        <DataMember()> Private _SavedColor As SKColor
        Public Property SavedColor As SKColor
            Get
                Return Me._SavedColor
            End Get
            Set(value As SKColor)
                Me._SavedColor = value
            End Set
        End Property
        ''' <summary>Stores established color</summary>
        <DataMember()> Private _NewColor As SKColor
        Public Property NewColor As SKColor
            Get
                Return Me._NewColor
            End Get
            Set(value As SKColor)
                Me._NewColor = value
            End Set
        End Property

        ''' <summary>
        ''' If TRUE, user has WebQuotation Erp access.
        ''' </summary>
        <DataMember(IsRequired:=False)> Private _HasNewRights As Boolean
        ''' <summary>
        ''' The error flag blocks all compiled use of this property. _HasNewRights is still
        ''' serialized under its field name.
        ''' </summary>
        <Obsolete("Obsolete.", True)> Public Property HasWebQuotationRights As Boolean
            Get
                Return Me._HasNewRights
            End Get
            Set(value As Boolean)
                Me._HasNewRights = value
            End Set
        End Property

    End Class

    <Serializable()> _
    <DataContract()> _
    Public Class SettingsGlobalData
        ''' <summary>
        ''' Copies the current SettingsGlobalValues flag only when built in code. A deserialized
        ''' instance keeps the stored IsInHouseMode because its constructor does not run.
        ''' </summary>
        Public Sub New()
            Me.IsInHouseMode = SettingsGlobalValues.IsInhouseMode
        End Sub

        <DataMember()> Private _IsInHouseMode As Boolean
        Public Property IsInHouseMode As Boolean
            Get
                Return Me._IsInHouseMode
            End Get
            Set(value As Boolean)
                Me._IsInHouseMode = value
            End Set
        End Property
        <DataMember()> Private _IsBaanAccessible As Boolean
        ''' <summary>
        ''' Flag liefert TRUE, wenn ein Baan ERP-Access moeglich ist.
        ''' </summary>
        Public Property IsBaanAccessible As Boolean
            Get
                Return Me._IsBaanAccessible
            End Get
            Set(value As Boolean)
                Me._IsBaanAccessible = value
            End Set
        End Property
        ''' <summary>Steuert sichtbarkeit der Debug Features</summary>
        <DataMember()> Private _AreDebugFeaturesEnabled As Boolean

        Public Property AreDebugFeaturesEnabled() As Boolean
            Get
                Return _AreDebugFeaturesEnabled
            End Get
            Set(value As Boolean)
                _AreDebugFeaturesEnabled = value
            End Set
        End Property

        ''' <summary>
        ''' This property has no field or DataMember, so it is never serialized and always returns
        ''' the same literal.
        ''' </summary>
        Public ReadOnly Property ProgramTitel As String
            Get
                Return "Easy Product Finder"
            End Get
        End Property
    End Class

    <Serializable()>
    <DataContract()>
    Public Class PriceGroup
        Implements IPriceGroup

        ''' <summary>
        ''' Being Private, this constructor means outside code must use the five-argument one.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' The parameter order (name, displayName, sort) differs from the order in which the fields
        ''' are assigned, so callers must pass sort last.
        ''' </summary>
        Public Sub New(ByVal id As Guid, ByVal legacyId As String, ByVal name As String, ByVal displayName As String, ByVal sort As String)
            Me._Id = id
            Me._LegacyId = legacyId
            Me._Sort = sort
            Me._Name = name
            Me._DisplayName = displayName
        End Sub

        ''' <summary>
        ''' These initializers apply only to objects built in code. After deserialization, a member
        ''' missing from the data is Nothing or Guid.Empty instead of String.Empty.
        ''' </summary>
        <DataMember()> Private _Id As Guid = Guid.Empty
        ''' <summary>
        ''' The members are implemented as Private, so they can only be reached through an
        ''' IPriceGroup reference.
        ''' </summary>
        Private ReadOnly Property Id As Guid Implements IPriceGroup.Id
            Get
                Return Me._Id
            End Get
        End Property
        <DataMember()> Private _LegacyId As String = String.Empty
        ''' <summary>
        ''' Marked Obsolete with error, yet it still fulfills IPriceGroup.LegacyId, so calls through
        ''' the interface compile and return _LegacyId.
        ''' </summary>
        <Obsolete("OBSOLETE", True)> Private ReadOnly Property LegacyId As String Implements IPriceGroup.LegacyId
            Get
                Return Me._LegacyId
            End Get
        End Property
        <DataMember()> Private _Sort As String = String.Empty
        Private ReadOnly Property Sort As String Implements IPriceGroup.Sort
            Get
                Return Me._Sort
            End Get
        End Property
        <DataMember()> Private _Name As String = String.Empty
        Private ReadOnly Property Name As String Implements IPriceGroup.Name
            Get
                Return Me._Name
            End Get
        End Property
        <DataMember()> Private _DisplayName As String = String.Empty
        ''' <summary>
        ''' Any failure, including an unregistered translating service, yields the untranslated
        ''' name. With a translation "X" and _DisplayName "B", the
        ''' result is "X B".
        ''' </summary>
        Private ReadOnly Property DisplayName As String Implements IPriceGroup.DisplayName
            Get
                Dim translatedDisplayname As String = Me._DisplayName
                Try
                    ' The service is looked up again on every read; nothing caches the translated
                    ' text.
                    Dim tls As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
                    translatedDisplayname = String.Format("{0} {1}", tls.Translate("Price group"), Me._DisplayName)
                Catch ex As Exception
                End Try
                Return translatedDisplayname
            End Get
        End Property
        ''' <summary>
        ''' The property is named Surcharge but is stored as "_UserSurcharge", and the same applies
        ''' to Rebate and Comment. A new object starts at 0 and String.Empty, with no range check on
        ''' set.
        ''' </summary>
        <DataMember()> Private _UserSurcharge As Double = 0R
        Private Property Surcharge As Double Implements IPriceGroup.Surcharge
            Get
                Return Me._UserSurcharge
            End Get
            Set(value As Double)
                Me._UserSurcharge = value
            End Set
        End Property
        <DataMember()> Private _UserRebate As Double = 0R
        Private Property Rebate As Double Implements IPriceGroup.Rebate
            Get
                Return Me._UserRebate
            End Get
            Set(value As Double)
                Me._UserRebate = value
            End Set
        End Property
        <DataMember()> Private _UserComment As String = String.Empty
        Private Property Comment As String Implements IPriceGroup.Comment
            Get
                Return Me._UserComment
            End Get
            Set(value As String)
                Me._UserComment = value
            End Set
        End Property

    End Class

#End Region

End Namespace
