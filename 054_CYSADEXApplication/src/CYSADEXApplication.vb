' Starts the desktop application and keeps it running as a Windows Forms application context. Main
' first makes sure a per-user DPI-unaware compatibility flag exists; if the flag has to be
' written, it relaunches the program and returns, so only the relaunched process runs the UI. The
' context constructor reads the command line, shows the splash, runs the bootstrapper and
' publishes the run mode to the environment service. It then builds either the main form or, when
' built with SERVICE_FORM and started as a service, a service form. Exceptions from the domain,
' the UI thread and startup are all logged, and most are shown in ExceptionDialog.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms
Imports CYSADEX.Application.Forms
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports Microsoft.VisualBasic.Logging
Imports System.Reflection
Imports DevExpress.Utils.DragDrop
Imports DevExpress.XtraEditors
Imports NLog
Imports System.Runtime.ExceptionServices
Imports System.Threading


Public Class CYSADEXApplication
    Inherits ApplicationContext

    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(CYSADEXApplication).FullName)
    Private Shared ReadOnly LogType As String = "CYSADEXApplication"

    ''' <summary>
    ''' Assigning this WithEvents field in Main is what attaches the two Handles-declared domain
    ''' handlers below; before that assignment they receive nothing.
    ''' </summary>
    Private Shared WithEvents _Domain As AppDomain = Nothing

#Region "Main"

    <STAThread()>
    Public Shared Sub Main()
        ' A True result means a relaunched copy was started, so this process skips the UI and
        ' ends.
        If Not CheckCompatibilityFlags() Then
            Try
                WindowsFormsSettings.ForceDirectXPaint()
                WindowsFormsSettings.DefaultSettingsCompatibilityMode = CType(2, SettingsCompatibilityMode)
                DevExpress.XtraRichEdit.RichEditControlCompatibility.UseThemeFonts = False

                Log.Info("CYSADEX {0} started at {1}.", Assembly.GetExecutingAssembly().GetName().Version, Now)

                System.Windows.Forms.Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
                AddHandler System.Windows.Forms.Application.ThreadException, AddressOf Application_ThreadException

                ' Done before Application.Run so that exceptions raised while the context is built
                ' are already logged as first-chance or unhandled.
                _Domain = AppDomain.CurrentDomain

                ' Blocks until the message loop ends, which happens when MainForm_Closing calls
                ' ExitThread.
                System.Windows.Forms.Application.Run(New CYSADEXApplication())

                Log.Info("CYSADEX {0} finished at {1}.", Assembly.GetExecutingAssembly().GetName().Version, Now)
            Catch ex As Exception
                Log.Error(ex)
                ExceptionDialog.Show(ex, True)
            End Try
        End If
    End Sub

    Private Shared Function CheckCompatibilityFlags() As Boolean
        Dim AppPath As String
        Dim Flag As Object

        AppPath = Assembly.GetExecutingAssembly().Location
        ' Any existing value under the executable's path counts as set, even one other than the
        ' value written below.
        Flag = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows NT\CurrentVersion\AppCompatFlags\Layers", AppPath, Nothing)

        If Flag Is Nothing Then
            My.Computer.Registry.SetValue(
                "HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows NT\CurrentVersion\AppCompatFlags\Layers",
                AppPath, "~ DPIUNAWARE")

            ' Each argument is re-quoted so the new process receives the same argument list, for
            ' example the two arguments a b and c are passed as a "b c".
            Dim AppArguments As String = String.Join(" ", Environment.GetCommandLineArgs().Skip(1).Select(AddressOf QuoteArgument))
            System.Diagnostics.Process.Start(AppPath, AppArguments)
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Quotes one argument using the backslash and quote rules of the Windows command-line parser.
    ''' A quote becomes 2n+1 backslashes plus the quote, and backslashes before the closing quote
    ''' are doubled. So a"b becomes "a\"b" and C:\x y\ becomes "C:\x y\\". An empty argument becomes
    ''' "" so it is not lost.
    ''' </summary>
    Private Shared Function QuoteArgument(arg As String) As String
        If arg.Length > 0 AndAlso arg.IndexOfAny(New Char() {" "c, ControlChars.Tab, """"c}) < 0 Then Return arg
        Dim sb As New System.Text.StringBuilder("""")
        Dim slashes As Integer = 0
        For Each c As Char In arg
            If c = "\"c Then
                slashes += 1
            ElseIf c = """"c Then
                sb.Append("\"c, slashes * 2 + 1).Append(c)
                slashes = 0
            Else
                sb.Append("\"c, slashes).Append(c)
                slashes = 0
            End If
        Next
        sb.Append("\"c, slashes * 2).Append(""""c)
        Return sb.ToString()
    End Function

    Private Shared Sub Domain_FirstChanceException(sender As Object, e As FirstChanceExceptionEventArgs) Handles _Domain.FirstChanceException
        ' The handler detaches itself while logging, so exceptions thrown inside the logger do not
        ' re-enter it.
        RemoveHandler _Domain.FirstChanceException, AddressOf Domain_FirstChanceException
        Dim ex As New Exception("FIRST CHANCE EXCEPTION OCCURED IN APPDOMAIN.", e.Exception)
        Log.Warn(ex)
        AddHandler _Domain.FirstChanceException, AddressOf Domain_FirstChanceException
    End Sub

    Private Shared Sub Domain_UnhandledException(sender As Object, e As UnhandledExceptionEventArgs) Handles _Domain.UnhandledException
        Dim ex As New Exception("UNHANDLED EXCEPTION OCCURED IN APPDOMAIN.", TryCast(e.ExceptionObject, Exception))
        Log.Error(ex)
        ExceptionDialog.Show(ex, True)
    End Sub

    Private Shared Sub Application_ThreadException(sender As Object, e As ThreadExceptionEventArgs)
        Dim ex As New Exception("THREAD EXCEPTION OCCURED IN APPLICATION.", e.Exception)
        Log.Error(ex)
        ' Every thread exception is logged, but the dialog is skipped when it is a
        ' NullReferenceException whose Source is the DevExpress NavBar assembly.
        If Not e.Exception.GetType() Is GetType(NullReferenceException) OrElse
           e.Exception.Source.Equals("DevExpress.XtraNavBar.v22.2") = False Then
            ExceptionDialog.Show(ex, True)
        End If
    End Sub

#End Region

#Region "Runtime instance"

    Dim _IsRunningAsService As Boolean = False
    Dim _ServicePipeExtension As String = String.Empty
    Dim _ServiceClient As String = String.Empty
    Dim _AddMexEndPoint As Boolean = False
    Dim _loadFile As IO.FileInfo = Nothing

    Private WithEvents _MainForm As MainForm = Nothing
#If SERVICE_FORM Then
    Private WithEvents _ServiceForm As CysadexServiceForm = Nothing
#End If

    Private Sub New()
        Try
            ' Runs first because the splash decision below depends on whether the service switch
            ' was given.
            ProcessCommandlineArgs()

            If Not _IsRunningAsService Then
                SplashScreen.ShowSplash(AddressOf Bootstrapper.GetInfoText)
                System.Windows.Forms.Application.DoEvents()
            End If

            ' Relative paths used from here on resolve against the executable's folder rather than
            ' the folder it was launched from.
            My.Computer.FileSystem.CurrentDirectory = IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)


            Dim watch = Stopwatch.StartNew()
            Bootstrapper.Run()
            watch.Stop()

            Log.Info("{0}.{1}() took {2} milliseconds.", "Bootstrapper", "Run", watch.ElapsedMilliseconds)

            ' Placed after Bootstrapper.Run so the service-locator lookup happens once
            ' bootstrapping has completed.
            SetEnvironment()

#If SERVICE_FORM Then
            If _IsRunningAsService Then
                _ServiceForm = CreateServiceForm()

                ' Setting the ApplicationContext MainForm makes Application.Run show this form.
                MainForm = _ServiceForm

                ' OpenExisting throws if no event with the name derived from the pipe extension
                ' exists. That exception is caught below, and the form is then never assigned.
                Dim xws As EventWaitHandle = EventWaitHandle.OpenExisting(
                    CYSADEX.Application.Service.v1.Tools.NamedEventTools.CreateEventWaitHandleName(_ServicePipeExtension), System.Security.AccessControl.EventWaitHandleRights.Modify)

                ' Signals the waiting launcher that the service form has been created.
                xws.Set()
                xws.Dispose()
            Else
#End If
                _MainForm = CreateMainForm(_loadFile)
                MainForm = _MainForm
#If SERVICE_FORM Then
            End If
#End If

        Catch ex As Exception
            Log.Error(ex)
            ExceptionDialog.Show(ex, True)
        End Try
    End Sub

#If SERVICE_FORM Then
    Private Sub MainForm_Closing(sender As Object, e As FormClosedEventArgs) Handles _MainForm.FormClosed,
        _ServiceForm.FormClosed
#Else
    Private Sub MainForm_Closing(sender As Object, e As FormClosedEventArgs) Handles _MainForm.FormClosed
#End If
        ' Ends the message loop so Application.Run in Main returns.
        Me.ExitThread()
    End Sub

    Private Function CreateMainForm(Optional loadFile As System.IO.FileInfo = Nothing) As MainForm
        Bootstrapper.CurrentTask = "Loading main form…"

        System.Windows.Forms.Application.EnableVisualStyles()
#Disable Warning BC400000 ' Type or member is obsolete
        ' The skin is registered before the form is built so the form picks it up. In service
        ' mode this runs only when CysadexServiceForm calls the delegate.
        DevExpress.Skins.SkinManager.Default.RegisterAssembly(GetType(DevExpress.UserSkins.QuaroFen).Assembly)
#Enable Warning BC400000 ' Type or member is obsolete
        DevExpress.Skins.SkinManager.EnableFormSkins()
        DevExpress.LookAndFeel.UserLookAndFeel.Default.SkinName = "QuaroFen"

        ' Registered before the MainForm constructor runs.
        CustomCheckAndDropDownButton.BarCheckAndDropDownButton.Register()

        Return New MainForm(loadFile) With {.Font = DevExpress.Utils.AppearanceObject.DefaultFont}
    End Function

#If SERVICE_FORM Then
    Private Function CreateServiceForm() As CysadexServiceForm

        Bootstrapper.CurrentTask = "Initialising service…"

        ' The service form receives CreateMainForm as a delegate and decides itself when to build
        ' the main form.
        Return New CysadexServiceForm(AddressOf CreateMainForm, _AddMexEndPoint)
    End Function
#End If

    Private Function ProcessCommandlineArgs() As Boolean

        Dim params As Dictionary(Of String, Parameter) = New Dictionary(Of String, Parameter)

        ' Parameters are keyed by command, so a repeated command throws in Add and aborts startup
        ' through the constructor's Catch. Two file paths both become "load" and collide the same
        ' way.
        For Each arg As String In My.Application.CommandLineArgs
            Dim newParam As New Parameter(arg)
            params.Add(newParam.Command, newParam)
        Next

        For Each [param] As Parameter In params.Values

            Select Case [param].Command
                Case "?"
                    MessageBox.Show("!")
                    ' Parameters after the help switch are not processed.
                    Exit For

                Case "service"
                    _IsRunningAsService = True

                Case "servicepipeext"
                    _ServicePipeExtension = [param].CommandOption

                Case "serviceclient"
                    _ServiceClient = [param].CommandOption

                Case "mex"
                    _AddMexEndPoint = True

                Case "load"
                    _loadFile = New IO.FileInfo([param].CommandOption)

                ' reset, resetlayout and unknown commands are accepted and ignored here.
                Case "reset"

                Case "resetlayout"

                Case Else

            End Select
        Next

        Return False
    End Function

    Private Sub SetEnvironment()

        Dim envSvc = ServiceLocator.Current.GetInstance(Of IEnvironmentService)

        envSvc.IsRunningAsService = _IsRunningAsService
        ' Outside service mode the pipe extension and client on the service are left as they were.
        If _IsRunningAsService Then
            envSvc.ServicePipeExtension = _ServicePipeExtension
            envSvc.ServiceClient = _ServiceClient
        End If
    End Sub

    Private Class Parameter
        Private Shared ReadOnly InitChars() As Char = "-/\".ToCharArray()
        Private Shared ReadOnly OptionSeperator As Char = CChar(":")

        Private Sub New()
        End Sub

        Friend Sub New(ByVal parameterString As String)
            If String.IsNullOrWhiteSpace(parameterString) Then
                ' Blank arguments throw, and this also aborts startup.
                Throw New ArgumentNullException
            End If

            ' A bare path to an existing file is treated as an implicit load command.
            If IO.File.Exists(parameterString) Then
                _Command = "load"
                _CommandOption = parameterString

                Return
            End If

            ' The command is cut at the first colon, so "-load:C:\a.cysadex" gives "load" and
            ' "C:\a.cysadex". The command is lower-cased and the option keeps its case.
            Dim param As String = parameterString.TrimStart(InitChars).Trim()
            Dim pos As Integer = param.IndexOf(OptionSeperator)
            If pos > -1 Then
                _Command = param.Substring(0, pos).Trim().ToLowerInvariant()
                ' Substring keeps the colon, and Trim then removes colons and spaces at both ends,
                ' so "/servicepipeext: abc" yields the option "abc".
                _CommandOption = param.Substring(pos).Trim(New Char() {OptionSeperator, " "c})
            Else
                _Command = param.ToLowerInvariant()
                ' Without a colon the option is Nothing, which is how flag switches such as
                ' service and mex arrive.
                _CommandOption = Nothing
            End If
        End Sub

        Friend ReadOnly Property Command As String
        Friend ReadOnly Property CommandOption As String
    End Class

#End Region


End Class
