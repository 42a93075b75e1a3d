Imports CYSADEX.Core.SpreadSheet
''' <summary>
''' Interface for a <see cref="Service"></see> to translate single words an text snippets into the <see cref="CultureInfo">language</see>
''' </summary>
''' <remarks></remarks>
Public Interface ITranslatingService

    ''' <summary>
    ''' defines the format which the <see cref="Translate">result should have.</see> as general format
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Enum ResultFormat
        ''' <summary>
        ''' each <see cref="ResultFormat.Word">word</see> results with an uppercase first character
        ''' </summary>
        ''' <remarks>
        ''' e.g.
        ''' <para>Text : "a normal sentence"</para>
        ''' <para>AsTitle-Result : "A Normal Sentence"</para>
        ''' </remarks>
        AsTitle

        ''' <summary>
        ''' first character is uppercase letter, all further characters are lowercase
        ''' </summary>
        ''' <remarks></remarks>
        FirstLarge
    End Enum

    ''' <summary>
    ''' returns the two letter abbrevation for the internal language (ISO 3166 standard)
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ReadOnly Property LanguageIso2L As String

    ''' <summary>
    ''' this method mirrors all translated words in the text to the current language
    ''' </summary>
    ''' <param name="text"></param>
    ''' <returns>
    ''' new string with replaced words
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Function Translate(text As String) As String

    ''' <summary>
    ''' this method mirrors all translated words in the text to the current language
    ''' </summary>
    ''' <param name="text"></param>
    ''' <param name="defaultValue">returns this value if 'text' is nothing or <see cref="string.Empty"></see></param>
    ''' <returns>
    ''' new string with replaced words
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Function Translate(text As String, defaultValue As String) As String

    ''' <summary>
    ''' this method mirrors all translated words in the text to the current language
    ''' </summary>
    ''' <param name="text"></param>
    ''' <returns>
    ''' the <see cref="ResultFormat.AsTitle">"Title String"</see> version of the result
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Function Translate(text As String, formatAsTitle As Boolean) As String

    ''' <summary>
    ''' this method mirrors all translated words in the text to <see cref="ResultFormat">desired format</see>
    ''' </summary>
    ''' <param name="text"></param>
    ''' <param name="format">the <see cref="ResultFormat">format</see> to be applied to the translated words</param>
    ''' <returns>
    ''' new string with replaced words
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Function Translate(text As String, format As ResultFormat) As String

    ''' <summary>
    ''' the text in 'format' will be translated based on the current culture of the system. The arguments will be translated based on the value of 'translateArgs'.
    ''' The translated format will be used to format the arguments in the translated format.
    ''' </summary>
    ''' <param name="format">The not translated part or the text that gets formatted and translated according to the system culture.</param>
    ''' <param name="translateArgs">tells whether the args have to be translated before formatting occures.</param>
    ''' <param name="args">Array of objects containing the actual objects which are put in string before and after like format supports (e.g. "abd {0} def" ).</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Only the value which is to be formatted and translated can be localized.
    ''' Therefore the translated value of 'format' is used to format the 'args' in correct notation and concatenated.
    ''' This function makes formatting usable out of multiple parts which can be localized.
    ''' </remarks>
    Function TranslateFormat(format As String, translateArgs As Boolean, ByVal ParamArray args() As String) As String

    ''' <summary>
    ''' the text in 'format' will be translated based on the current culture of the system. The arguments will be translated based on the value of 'translateArgs'.
    ''' The translated format will be used to format the arguments in the translated format.
    ''' </summary>
    ''' <param name="format">The not translated part or the text that gets formatted and translated according to the system culture.</param>
    ''' <param name="translateArgs">tells whether the args have to be translated before formatting occures.</param>
    ''' <param name="args">Array of objects containing the actual objects which are put in string before and after like format supports (e.g. "abd {0} def" ).</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Only the value which is to be formatted and translated can be localized.
    ''' Therefore the translated value of 'format' is used to format the 'args' in correct notation and concatenated.
    ''' This function makes formatting usable out of multiple parts which can be localized.
    ''' </remarks>
    Function TranslateFormat(format As String, translateArgs As Boolean, ByVal ParamArray args() As Object) As String

    ''' <summary>
    ''' Creates a string of the given arguments which are generally formatted according to there datatype and relative position.
    ''' So only a sophistical concatination ist made and the result is computed.
    ''' So no translation will be applied.  
    ''' </summary>
    ''' <param name="args">the values to be concatenated</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Normally this method is not needed but there is no other solution than this until now.
    ''' </remarks>
    Function TranslateConcat(ByVal ParamArray args() As Object) As String
End Interface
