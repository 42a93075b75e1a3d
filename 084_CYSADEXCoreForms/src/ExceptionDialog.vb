' Shows an exception in a modal skinned form as an HTML report, and lets the user step through the
' exception and its chain of inner exceptions. Show builds the dialog, InitChain collects the
' InnerException links into a linked list and starts at the innermost one, and
' DisplayExceptionNode renders the current node through GetDetails. GetDetails fills an
' ExceptionDocument: Head holds the title and one CSS rule per element type, coloured from the
' current skin, while Body collects HTML fragments in its own StringBuilder, and Document.ToString
' joins the two. Every body value goes through FormatOutput, which HTML-encodes it and turns plain
' http addresses into links. When the first open form is not named "MainForm", OK is disabled and
' closing the dialog ends the process.
Imports System.ComponentModel
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Net
Imports CYSADEX.Core.Forms.ExceptionDocument
Imports System.Windows.Forms
Imports DevExpress.LookAndFeel
Imports DevExpress.Skins

Partial Public Class ExceptionDialog
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Holds the outermost exception first and each inner exception after it, so GetException
    ''' returns the exception that was passed to Show.
    ''' </summary>
    Private ExceptionChain As LinkedList(Of Exception) = New LinkedList(Of Exception)()
    ''' <summary>
    ''' The node on screen. The Next and Prev buttons are enabled only when that neighbour exists,
    ''' so the click handlers never receive Nothing.
    ''' </summary>
    Private CurrentNode As LinkedListNode(Of Exception)
    Private _SysIcon As MessageBoxIcon

    Property SysIcon() As MessageBoxIcon
        Get
            Return Me._SysIcon
        End Get

        Set(ByVal value As MessageBoxIcon)
            Me._SysIcon = value
        End Set
    End Property

    ''' <summary>
    ''' Appends ex, then its InnerException, until Nothing. An InvalidOperationException wrapping an
    ''' IOException gives those two in that order, and display starts on the IOException with only
    ''' Prev enabled. Show needs a non-Nothing exception, because DisplayExceptionNode reads
    ''' node.Value from the last node.
    ''' </summary>
    Private Sub InitChain(ByVal ex As Exception)
        Do Until ex Is Nothing

            Me.ExceptionChain.AddLast(ex)

            ex = ex.InnerException

        Loop

        Me.DisplayExceptionNode(ExceptionChain.Last)

    End Sub

    ''' <summary>
    ''' Builds and fills the dialog, sizes it against the working area of the screen holding the
    ''' first open form, shows it modally and then disposes it.
    ''' </summary>
    Public Shared Sub Show(ByVal ex As Exception,
                           Optional ByVal showExitButton As Boolean = True)

        Dim _dialog = New ExceptionDialog()

        _dialog.InitChain(ex)

        Dim _screen As Rectangle

        Dim _isMainForm As Boolean = False
        ' OpenForms(0) throws when no form is open. The Catch then falls back to the primary
        ' screen, and _isMainForm stays False.
        Try
            Dim _mainForm = System.Windows.Forms.Application.OpenForms(0)
            _screen = Screen.FromControl(_mainForm).WorkingArea

            ' A first open form counts as the main form only when it is named "MainForm"; any
            ' other name takes the Else branch.
            _isMainForm = _mainForm.Name = "MainForm"

        Catch
            _screen = Screen.PrimaryScreen.WorkingArea

        End Try

        ' With a main form, the dialog is owned by that form and the caller decides whether Quit
        ' is offered.
        If _isMainForm Then
            _dialog.btnQuit.Visible = showExitButton
            ' The dialog is inset 100 px on each side. A 1920x1040 working area gives 1720x840 at
            ' 100 px from its top-left corner.
            _dialog.SetBounds(_screen.X + 100,
                              _screen.Y + 100,
                              _screen.Width - 200,
                              _screen.Height - 200)
            _dialog.ShowDialog(System.Windows.Forms.Application.OpenForms(0))
        Else
            ' Without a main form, the dialog stays on top, OK is disabled and Quit is always
            ' visible, so leaving it ends the process through btnQuit_Click or the FormClosing
            ' handler.
            _dialog.TopMost = True
            _dialog.btnOK.Enabled = False
            _dialog.btnQuit.Visible = True

            ' The position here is 100,100 from the desktop origin, not offset by the working
            ' area's X and Y. The size is still the working area minus 200 in each direction.
            _dialog.SetBounds(100,
                              100,
                              _screen.Width - 200,
                              _screen.Height - 200)
            _dialog.ShowDialog()
        End If

        ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
        _dialog.Dispose()
        _dialog = Nothing
    End Sub

    Public Function GetException() As Exception
        Return Me.ExceptionChain.First.Value
    End Function

    ''' <summary>
    ''' Replaces the browser document with the report for this node, then updates which arrows can
    ''' move.
    ''' </summary>
    Private Sub DisplayExceptionNode(ByVal node As LinkedListNode(Of Exception))

        Me.CurrentNode = node

        Me.htmDetails.DocumentText = Me.GetDetails(node.Value)

        Me.btnNext.Enabled = node.Next IsNot Nothing
        Me.btnPrev.Enabled = node.Previous IsNot Nothing

    End Sub

    Private Sub btnNext_Click(sender As Object,
                              e As EventArgs) Handles btnNext.Click

        Me.DisplayExceptionNode(Me.CurrentNode.Next)

    End Sub

    Private Sub btnPrev_Click(sender As Object,
                           e As EventArgs) Handles btnPrev.Click
        Me.DisplayExceptionNode(Me.CurrentNode.Previous)
    End Sub

    Private Function GetDetails(ByVal ex As Exception) As String

        ' The skin is read from the dialog's LookAndFeel, so the report's colours follow the
        ' active skin.
        Dim _skin As Skin = CommonSkins.GetSkin(Me.LookAndFeel)

        Dim _reportDoc As ExceptionDocument.Document = New ExceptionDocument.Document()

        _reportDoc.Head.Title = "CYSADEX Error Report"

        ' CssStyles is keyed by CssFormat, so each element type gets exactly one rule; a second
        ' Add with the same key would throw.
        _reportDoc.Head.CssStyles.Add(
            CssFormat.body,
            String.Format(
                "background-color: {0}; color: {1}; padding: 0px; margin: 0px",
                ColorTranslator.ToHtml(_skin.Colors("Window")),
                ColorTranslator.ToHtml(_skin.Colors("WindowText"))))

        _reportDoc.Head.CssStyles.Add(
            CssFormat.h1,
            String.Format(
                "background-color: {0}; color: {1}; font-family: Tahoma; font-size: 8pt; font-weight: bold; padding: 8px; margin: 4px",
                ColorTranslator.ToHtml(_skin.Colors("Control")),
                ColorTranslator.ToHtml(_skin.Colors("ControlText"))))

        _reportDoc.Head.CssStyles.Add(
            CssFormat.p,
            String.Format(
                "background-color: {0}; color: {1}; font-family: Tahoma; font-size: 10pt; font-weight: bold; padding-left: 20px",
                ColorTranslator.ToHtml(_skin.Colors("Window")),
                ColorTranslator.ToHtml(_skin.Colors("Critical"))))

        _reportDoc.Head.CssStyles.Add(
            CssFormat.td,
            "font-family: Tahoma; font-size: 8pt; padding: 4px; vertical-align:top")

        'Writing Body Content
        _reportDoc.Body.AppendText(ex.GetType.FullName, ParagraphType.h1)
        ' The message is written as a p element, which is styled with the skin's Critical colour.
        _reportDoc.Body.AppendText(ex.Message, ParagraphType.p)

        ' skipEmpty is True, so the Data heading and table appear only when ex.Data has entries.
        _reportDoc.Body.AppendDictionary("Exception Data",
                                         ParagraphType.h1,
                                         ex.Data,
                                         True)

        ' StackTrace is Nothing for an exception that was never thrown. The ?. then passes
        ' Nothing, and AppendArray writes an empty table. Splitting on CRLF drops blank lines.
        _reportDoc.Body.AppendArray("Stack Trace",
                                    ParagraphType.h1,
                                    ex.StackTrace?.Split(New String() {vbCrLf},
                                                     StringSplitOptions.RemoveEmptyEntries))

        ' Lists every other public property of the runtime type by reflection. The skipped names
        ' are either shown above already or reached through the arrow buttons.
        _reportDoc.Body.AppendProperties("Advanced Properties",
                                         ParagraphType.h1,
                                         ex,
                                         {"Message", "Data", "StackTrace", "InnerException"})

        Return _reportDoc.ToString

    End Function

    ''' <summary>
    ''' Kill ends the process at once, without the normal application shutdown.
    ''' </summary>
    Private Sub btnQuit_Click(sender As Object, e As EventArgs) Handles btnQuit.Click
        Dim _process = Process.GetCurrentProcess
        _process.Kill()
    End Sub

    ''' <summary>
    ''' A disabled OK marks the case with no main form. There, a user close such as the title-bar X
    ''' also ends the process; other close reasons pass through.
    ''' </summary>
    Private Sub ExceptionDialog_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing AndAlso
            Not btnOK.Enabled Then
            Dim _process = Process.GetCurrentProcess
            _process.Kill()
        End If
    End Sub

End Class

Namespace ExceptionDocument
Public Class Document

    'Properties
    Public ReadOnly Property Head As Head
    Public ReadOnly Property Body As Body

    'Constructor
    Public Sub New()
        _Head = New Head()
        _Body = New Body()
    End Sub

    Public Overrides Function ToString() As String
        ' Head and Body are turned into text by their own ToString overrides inside String.Format.
        Return String.Format("<html> {0} {1} </html>", Head, Body)
    End Function

End Class

Public Class Head
    Public Property Title As String

    Public ReadOnly Property CssStyles As Dictionary(Of CssFormat, String) =
        New Dictionary(Of CssFormat, String)()

    Public Overrides Function ToString() As String

        Dim _builder As StringBuilder = New StringBuilder()

        ' The title is inserted as is, without HTML encoding.
        _builder.AppendFormat("<title>{0}</title>", Title)

        ' With no rules, the style element is left out entirely.
        If CssStyles.Count > 0 Then

            _builder.Append("<style type=""text/css"">")

            For Each _style In CssStyles
                ' The enum name becomes the CSS selector, so CssFormat.td gives "td { font-family:
                ' Tahoma; ... } ".
                _builder.Append(_style.Key.ToString & " { " & _style.Value & " } ")
            Next

            _builder.Append("</style>")
        End If

        Return "<head>" & _builder.ToString & "</head>"

    End Function

End Class

Public Class Body

    Public Sub AppendProperties(ByVal text As String,
                                ByVal type As ParagraphType,
                                ByVal content As Object,
                                ParamArray skip As String())

        Me.AppendText(text, type)
        Me.AppendProperties(content, skip)

    End Sub

    Public Sub AppendProperties(ByVal content As Object,
                                ParamArray skip As String())

        builder.Append("<table>")

        For Each _property In content.GetType.GetProperties()
            ' Names are compared exactly and case-sensitively against the skip list.
            If Not skip.Contains(_property.Name) Then
                builder.AppendFormat(
                "<tr><td>{0}</td><td>{1}</td></tr>",
                Me.FormatOutput(_property.Name),
                Me.FormatOutput(_property.GetValue(content, Nothing)))
            End If

        Next

        builder.Append("</table>")

    End Sub

    Public Sub AppendText(ByVal text As String,
                          ByVal type As ParagraphType)

        ' The ParagraphType name becomes the tag, so h1 with "Stack Trace" gives <h1>Stack
        ' Trace</h1>. The text is encoded first.
        builder.AppendFormat("<{1}>{0}</{1}>", Me.FormatOutput(text), type.ToString)

    End Sub

    Public Sub AppendArray(ByVal text As String,
                    ByVal type As ParagraphType,
                    ByVal content As String())

        Me.AppendText(text, type)
        Me.AppendArray(content)

    End Sub

    Public Sub AppendArray(ByVal content As String())

        builder.Append("<table>")

        ' A Nothing array still produces an empty table, so the heading above it is always
        ' followed by a table.
        If content IsNot Nothing Then
            For Each _entry In content
                builder.AppendFormat(
                    "<tr><td>{0}</td></tr>",
                    Me.FormatOutput(_entry.Trim))
            Next
        End If

        builder.Append("</table>")

    End Sub

    Public Sub AppendDictionary(ByVal text As String,
                                ByVal type As ParagraphType,
                                ByVal content As IDictionary,
                                Optional ByVal skipEmpty As Boolean = True)

        ' content must not be Nothing, because Count is read before anything else.
        If content.Count > 0 OrElse
            Not skipEmpty Then

            AppendText(text, type)
            AppendDictionary(content)

        End If

    End Sub

    Public Sub AppendDictionary(ByVal content As IDictionary)

        builder.Append("<table>")

        Dim _entries As IDictionaryEnumerator = content.GetEnumerator
        Dim _entry As DictionaryEntry

        Do While _entries.MoveNext

            ' An IDictionaryEnumerator yields DictionaryEntry items, so the cast is needed to read
            ' Key and Value.
            _entry = CType(_entries.Current, DictionaryEntry)

            builder.AppendFormat(
                "<tr><td>{0}</td><td>{1}</td></tr>",
                Me.FormatOutput(_entry.Key),
                Me.FormatOutput(_entry.Value))

        Loop

        builder.Append("</table>")

    End Sub

    Public Sub AppendDictionary(ByVal content As IDictionary,
                                ByVal title As String)

        builder.Append("<table>")

        Dim _entries As IDictionaryEnumerator = content.GetEnumerator
        Dim _entry As DictionaryEntry

        Do While _entries.MoveNext

            _entry = CType(_entries.Current, DictionaryEntry)

            builder.AppendFormat(
                "<tr><td>{0}</td><td>{1}</td></tr>",
                Me.FormatOutput(_entry.Key),
                Me.FormatOutput(_entry.Value))

        Loop

        builder.Append("</table>")

    End Sub

    Public Overrides Function ToString() As String
        Return String.Concat("<body>", builder.ToString, "</body>")
    End Function

    ''' <summary>
    ''' Shared by every Append method, which writes fragments in call order. ToString wraps the
    ''' whole buffer in a body element without clearing it.
    ''' </summary>
    Private builder As StringBuilder = New StringBuilder()
    Private Function FormatOutput(ByVal output As Object) As String

        Dim _regex As Regex = New Regex("^http\:\/\/[a-zA-Z0-9\-\.]+\.[a-zA-Z]{2,3}(/\S*)?$")
        Dim _result As String

        If output Is Nothing Then
            ' Nothing is shown as the literal text <null>, encoded so the browser displays it
            ' instead of treating it as a tag.
            _result = WebUtility.HtmlEncode("<null>")
        Else
            If _regex.Matches(output.ToString).Count > 0 Then
                ' The matched address is encoded once and used both as the href and as the link
                ' text.
                _result = String.Format("<a target='_blank' href='{0}'>{0}</a>", WebUtility.HtmlEncode(output.ToString))
            Else
                _result = WebUtility.HtmlEncode(output.ToString)
            End If
        End If

        Return _result

    End Function


End Class
End Namespace
