' Resolves UI ids to display text from translation rows fetched through a repository taken from
' the service locator. One shared instance keeps two cached dictionaries. The first is for the
' current thread's UI language and is rebuilt whenever that two-letter language changes. The
' second is a fixed English one used as fallback. Translate searches the current language first
' and then English, trying the exact id, its lower-case form and its capitalised form, and returns
' the id itself when nothing is found.
Imports CYSADEX.Core.Extensions
Imports NLog

''' <summary>
''' Gets the translation by querying the Database.
''' </summary>
Friend NotInheritable Class DatabaseTranslationProvider
    Inherits TranslationProvideBase
    ''' <summary>
    ''' Private so that GetInstance always hands out the single instance created by the shared field
    ''' below.
    ''' </summary>
    Private Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' The <see cref="ILogger"/>
    ''' </summary>
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(DatabaseTranslationProvider).FullName)

    Private Shared ReadOnly LogType As String = "DatabaseTranslationProvider"


    Private Shared _Instance As New DatabaseTranslationProvider

    Friend Shared Function GetInstance() As DatabaseTranslationProvider
        Return _Instance
    End Function

    Private ReadOnly Property CurrentDictionary As Dictionary(Of String, String)
        Get
            Static currentDic As New Dictionary(Of String, String)
            Static currentCulture As String = String.Empty
            ' Rebuilds when nothing is cached yet or the thread's UI language differs from the
            ' cached one; the state is static, so threads with different languages switch it back
            ' and forth.
            If currentDic.Count = 0 OrElse Not currentCulture = Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName.ToLower Then
                Dim requestedCulture As String = Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName.ToLower
                ' Cleared before loading so that if the load throws, the culture no longer matches
                ' and the next access retries instead of keeping a half-filled dictionary.
                currentCulture = String.Empty
                LoadDictionary(Translator.GetDictionary(requestedCulture), currentDic)
                currentCulture = requestedCulture
            End If
            Return currentDic
        End Get
    End Property

    Private ReadOnly Property DefaultDictionary As Dictionary(Of String, String)
        Get
            Static defaultDic As New Dictionary(Of String, String)
            ' Loaded on first use; while the English query yields no rows it is queried again on
            ' every access.
            If defaultDic.Count = 0 Then
                LoadDictionary(Translator.GetDictionary("en"), defaultDic)
            End If
            Return defaultDic
        End Get
    End Property

    Private ReadOnly Property Translator As Data.DataAccess.Interfaces.ITranslationsRepository
        Get
            Static oTranslator As Data.DataAccess.Interfaces.ITranslationsRepository
            If oTranslator Is Nothing Then
                oTranslator = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Data.DataAccess.Interfaces.ITranslationsRepository)()
            End If
            Return oTranslator
        End Get
    End Property

    Protected Overrides Function Translate(ui_id As String) As String
        Dim text As String = Nothing
        Try
            ' In VB, "= Nothing" is also true for an empty string, so blank translations count as
            ' missing. Keys are case-sensitive, hence the retries. For example, id "save" in
            ' German with only "Save" stored hits on the capitalised lookup, and UpperFirst is
            ' applied. An English culture skips straight to the default dictionary.
            If (Not IsNonEnglishCulture()) OrElse (Not CurrentDictionary.TryGetValue(ui_id, text)) OrElse text = Nothing Then
                If IsNonEnglishCulture() AndAlso CurrentDictionary.TryGetValue(ui_id.ToLowerInvariant(), text) AndAlso Not text = Nothing Then
                    text = text.UpperFirst()
                ElseIf IsNonEnglishCulture() AndAlso CurrentDictionary.TryGetValue(Left(ui_id, 1).ToUpper() & Mid(ui_id, 2), text) AndAlso Not text = Nothing Then
                    text = text.UpperFirst()
                ElseIf (Not DefaultDictionary.TryGetValue(ui_id, text)) OrElse
                    text = Nothing Then
                    If DefaultDictionary.TryGetValue(ui_id.ToLowerInvariant(), text) AndAlso Not text = Nothing Then
                        text = text.UpperFirst()
                    ElseIf DefaultDictionary.TryGetValue(Left(ui_id, 1).ToUpper() & Mid(ui_id, 2), text) AndAlso Not text = Nothing Then
                        text = text.UpperFirst()
                    Else
                        ' Reached when no variant exists in either dictionary; the id itself
                        ' becomes the display text.
                        text = ui_id
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any lookup failure, including a null id, is logged and the id is returned unchanged.
            Log.[Error](ex)
            text = ui_id
        End Try
        Return text
    End Function

    Private Function IsNonEnglishCulture() As Boolean
        Return Not Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName.ToLower = "en"
    End Function

    Private Sub LoadDictionary(ByRef source As Collections.Generic.IEnumerable(Of Data.Models.TranslationsLegacy), ByRef target As Dictionary(Of String, String))
        ' Clearing first makes each load a full replacement; for duplicate UI_IDs the first row
        ' read wins.
        target.Clear()
        For Each translate As Data.Models.TranslationsLegacy In source
            ' If the UI_ID already exists, the following 'Add' will throw an
            ' exception, so we must check this first
            If Not target.ContainsKey(translate.UI_ID) = True Then
                target.Add(translate.UI_ID, translate.Text)
            Else
                Log.Debug($"UI_ID {translate.UI_ID} already added. ")
            End If
        Next
    End Sub
End Class
