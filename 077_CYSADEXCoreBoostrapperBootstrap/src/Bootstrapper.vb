' Starts the application by wiring a Unity container into the common service locator and then
' running every registered IBootstrapperTask in a fixed order. Run installs a temporary
' assembly-resolve hook and builds the environment. It then runs the first task whose Info
' mentions "data layer", registers services, and runs the remaining tasks. CurrentTask is shared
' static state that each RunTask call updates and logs, and GetInfoText reads it back.
' ConfigureUnityContainer must run before any ServiceLocator lookup, because it sets the locator
' provider.
Imports CommonServiceLocator
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Unity.Container
Imports Unity
Imports Unity.ServiceLocation
Imports System.IO
Imports System.Reflection
Imports System.Configuration

Public NotInheritable Class Bootstrapper
    Private Sub New()
    End Sub

    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(Bootstrapper).FullName)
    Private Shared ReadOnly LogType As String = GetType(Bootstrapper).Name

    Private Shared _CurrentTask As String = "Easy Product Finder starting…"

    Public Shared Property CurrentTask As String
        Get
            Return _CurrentTask
        End Get
        Set(value As String)
            _CurrentTask = value
            Log.Info(_CurrentTask)
        End Set
    End Property

    ''' <summary>
    ''' Returns the Info of the task now running, or the initial text before any task has started.
    ''' </summary>
    Public Shared Function GetInfoText() As String
        Return CurrentTask
    End Function

    Public Shared Sub Run()
        Log.Debug("{0}.{1} ENTER", LogType, System.Reflection.MethodBase.GetCurrentMethod().Name)

        'Force the AssemblyResolve function to resolve any assemblies that don't resolve by default
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf AssemblyResolve


        ' Must come before GetAllInstances below, since this call installs the locator provider
        ' over the new container.
        Dim container As UnityContainer = ConfigureUnityContainer()

        Dim tasks As IEnumerable(Of IBootstrapperTask) = ServiceLocator.Current.GetAllInstances(Of IBootstrapperTask)()
        ' The data-layer task runs before services are registered. First throws if no task's
        ' Info contains "data layer". The task remains in tasks, so the loop below skips it.
        RunTask(tasks.First(Function(t) t.Info.Contains("data layer")))


        ' Services are registered only after the data-layer task has finished, so tasks in the
        ' loop can rely on both.
        ConfigureUnityServices(container)

        ' Only the first task matching "data layer" is skipped, and later matches still run; for
        ' tasks [X data layer, B, C] the loop runs B then C.
        Dim dataLayerSkipped As Boolean = False
        For Each task In tasks
            If Not dataLayerSkipped AndAlso task.Info.Contains("data layer") Then
                dataLayerSkipped = True
            Else
                RunTask(task)
            End If
        Next

        Log.Info("Bootstrappers finished")

        ' With all tasks done, the hook is detached, so later loads no longer reach
        ' AssemblyResolve.
        RemoveHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf AssemblyResolve

        Log.Debug("{0}.{1} EXIT", LogType, System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Publishes the task's Info as CurrentTask before calling Execute, so status readers see which
    ''' task is running; an exception from Execute propagates to Run.
    ''' </summary>
    Private Shared Sub RunTask(ByVal task As IBootstrapperTask)
        Log.Trace("{0}.{1} CurrentTask='{2}' starting", LogType, System.Reflection.MethodBase.GetCurrentMethod().Name,
            task.Info)

        CurrentTask = task.Info

        task.Execute()

        Log.Trace("{0}.{1} CurrentTask='{2}' finished", LogType, System.Reflection.MethodBase.GetCurrentMethod().Name,
            task.Info)
    End Sub


    Private Shared Function ConfigureUnityContainer() As UnityContainer
        Const cContainerName As String = "CysadexContainer"
        Log.Debug("{0}.{1} ENTER containerName='{2}'", LogType, System.Reflection.MethodBase.GetCurrentMethod().Name,
            cContainerName)

        Dim container As New UnityContainer()
        ' The provider lambda wraps the same container in a new UnityServiceLocator whenever the
        ' provider is invoked.
        ServiceLocator.SetLocatorProvider(Function() New UnityServiceLocator(container))


        CysadexContainer.BuildEnvironment(container)

        Log.Debug("{0}.{1} EXIT", LogType, System.Reflection.MethodBase.GetCurrentMethod().Name)

        Return container
    End Function

    Private Shared Sub ConfigureUnityServices(ByVal container As UnityContainer)
        Const cContainerName As String = "CysadexContainer"
        Log.Debug("{0}.{1} ENTER containerName='{2}'", LogType, System.Reflection.MethodBase.GetCurrentMethod().Name,
            cContainerName)

        CysadexContainer.BuildServices(container)

        Log.Debug("{0}.{1} EXIT", LogType, System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Shared Function AssemblyResolve(ByVal sender As Object, ByVal args As ResolveEventArgs) As Assembly
        ' Drops version, culture and key token, so "System.Data.SqlClient, Version=..." becomes
        ' "System.Data.SqlClient".
        Dim assemblyName As String = New AssemblyName(args.Name).Name

        If (assemblyName.StartsWith("System.Data.SqlClient")) Then
            ' Any failure while locating or loading the file detaches the handler and is
            ' reported with the original error as the inner exception.
            Try
                Dim assemblyDirectoryName As String = CType(sender, AppDomain).BaseDirectory
                Const assemblyExtension As String = "DLL"
                ' No separator is inserted: with BaseDirectory "C:\app\" the path becomes
                ' "C:\app\System.Data.SqlClient.DLL".
                Dim assemblyPath As String = String.Format("{0}{1}.{2}", assemblyDirectoryName, assemblyName,
                    assemblyExtension)

                ' If the file is missing, control falls to the Select Case below, where this name
                ' matches no listed pattern, so an exception is thrown.
                If (System.IO.File.Exists(assemblyPath)) Then
                    Return Assembly.LoadFile(assemblyPath)
                End If
            Catch ex As Exception
                RemoveHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf AssemblyResolve
                Throw New ActivationException(String.Format("Assembly {0} cannot be loaded.", assemblyName), ex)
            End Try
        End If

        Select Case True
            ' Names matching these patterns return Nothing and keep the handler attached, so
            ' resolution goes on without help from this handler.
            Case (assemblyName.StartsWith("Microsoft.Practices.EnterpriseLibrary.") OrElse
              assemblyName.EndsWith(".Design") OrElse
              assemblyName.Contains(".resources") OrElse
              assemblyName.Contains(".XmlSerializers") OrElse
              assemblyName.Contains("System.Configuration.ConfigurationManager"))

            ' Any other unresolved name detaches the handler before throwing, so it reports such a
            ' failure at most once.
            Case Else
                RemoveHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf AssemblyResolve
                Throw New ActivationException(String.Format("Assembly {0} cannot be loaded.", assemblyName))
        End Select

        Return Nothing
    End Function
End Class
