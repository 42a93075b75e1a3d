' Exposes the coil-calculation library through one process-wide instance, which builds an Autofac
' container, checks activation and prepares application settings when Init runs. Init must succeed
' before the list and calculation methods do any work, because each of them first checks the
' initialization flag. The list methods resolve a service from the container and return its
' descriptions as strings. The calculation methods resolve a project service and its initializer,
' fill a project from a string input array and run it, then write the results into the caller's
' output array. Options.ini and Britevel.ini, read from the stored path, switch optional logging
' and the extra Britevel step.
Imports Autofac
Imports Teltavel.Bl
Imports Teltavel.Bl.CalculationServices.Services
Imports Teltavel.Common.Activation
Imports Teltavel.Model
Imports Teltavel.Model.DTO

Friend NotInheritable Class DLLService

    ''' <summary>
    ''' Built by Init from the given path and disposed by DllRelease; every proxy and calculation
    ''' method resolves its services from it.
    ''' </summary>
    Private _container As IContainer
    ''' <summary>
    ''' Gates every list and calculation method. Init sets it before its geometry probe because
    ''' GeometriesList returns Nothing while it is False.
    ''' </summary>
    Private _initializationDone As Boolean
    ''' <summary>
    ''' Set, with the creation time, only when Init fully succeeds; DllRelease resets both.
    ''' </summary>
    Private _instanceId As Guid
    Private _instanceCreated As DateTime

    ''' <summary>
    ''' Lazy defaults to thread-safe creation, so concurrent first calls to Instance share one
    ''' object.
    ''' </summary>
    Private Shared ReadOnly lazy As New Lazy(Of DLLService)(Function() New DLLService())

    Friend Shared ReadOnly Property Instance() As DLLService
        Get
            Return lazy.Value
        End Get
    End Property

    ''' <summary>
    ''' The private constructor leaves Instance as the only way to get the object.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Stored by Init. ATTIVAZIONE_MODIFICHE_BRITEVEL and ControllaOpzioniIni read it to find
    ''' Britevel.ini and Options.ini.
    ''' </summary>
    Private _sPath As String

    'COS3 fa il locate su <C:\Windows\system32>, che in alcuni sistemi non va bene
    Friend Function Init(sPath As String, sDatabasePath As String, iLng As DllMain.EC6Languages) As Integer

        ' An empty path falls back to the executing assembly's folder. Init returns 0 on success,
        ' -100000 if the container fails or no geometry is found, -200000 if the mapper fails, -7
        ' if activation fails, and otherwise RealInit's own code.
        If sPath = "" Then
            sPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        End If

        _sPath = sPath

        Try
            _container = IOCRegister.GetContainer(sPath)
        Catch ex As Exception
            Return -100000
        End Try

        Try
            ' Failure here returns -200000 before activation is checked.
            Dim mapper = IOCRegister.GetMapper(sPath)
        Catch ex As Exception
            Return -200000
        End Try

        ' The activation check runs after the container exists. Returning -7 here means neither
        ' the identity file nor the app settings are touched.
        If Not ActivationService.CheckActivation() Then
            Return -7
        End If

        'eseguiamo una lettura della chiave della macchina, che è memorizzata in un file criptato, e lo decriptiamo per leggerlo
        Dim simple3Des As New Simple3Des("<encryption-key>")
        ' Identity.ini in the DLL folder holds the encrypted database password. On first run a
        ' default is encrypted and written, so later runs decrypt that same value.
        Dim sIdentityFile As String = System.IO.Path.Combine(sPath, "Identity.ini")
        Dim sPwd As String = ""
        If System.IO.File.Exists(sIdentityFile) Then
            Dim sTextData As String = System.IO.File.ReadAllText(sIdentityFile)
            sPwd = simple3Des.DecryptData(sTextData)
        Else
            sPwd = "<default-db-password>"
            System.IO.File.WriteAllText(sIdentityFile, simple3Des.EncryptData(sPwd))
        End If

        ' Prepare TeltavelTheBest.Host package
        System.Configuration.ConfigurationManager.AppSettings.Set("globalDLLPath", sPath)

        ' With sPath "C:\App" and no database path, the folder becomes "C:\App\Database".
        ' InstallationFolderPath is only filled when the config leaves it empty, so a configured
        ' value wins.
        If sDatabasePath = "" Then sDatabasePath = sPath & "\Database"
        If System.Configuration.ConfigurationManager.AppSettings.Get("InstallationFolderPath") = "" Then
            System.Configuration.ConfigurationManager.AppSettings.Set("InstallationFolderPath", sDatabasePath)
        End If
        ' An IdentityDebug.ini in the database folder clears dbPassword. Replace collapses the
        ' doubled separator when the folder ends with a backslash: "D:\Db\" joined with
        ' "\IdentityDebug.ini" becomes "D:\Db\IdentityDebug.ini".
        If isDebugMode() = True Or System.IO.File.Exists(Replace(sDatabasePath & "\IdentityDebug.ini", "\\", "\")) Then
            System.Configuration.ConfigurationManager.AppSettings.Set("dbPassword", "")
        Else
            System.Configuration.ConfigurationManager.AppSettings.Set("dbPassword", sPwd)
        End If

        Dim _pathHost As String = System.Configuration.ConfigurationManager.AppSettings.Get("TeltavelTheBest.Host.Path")
        ' A relative host path is rewritten against sPath only when that combined file exists;
        ' otherwise the setting stays as configured.
        If Not System.IO.Path.IsPathRooted(_pathHost) Then
            Dim absoluteHostPath = System.IO.Path.Combine(sPath, _pathHost)
            If System.IO.File.Exists(absoluteHostPath) Then
                System.Configuration.ConfigurationManager.AppSettings.Set("TeltavelTheBest.Host.Path", absoluteHostPath)
            End If
        End If

        ' A nonzero RealInit result is returned unchanged and leaves the flag False.
        Dim iRes As Integer = InitService.RealInit(sPath, iLng)

        If iRes = 0 Then
            ' The flag must be True before the probe, because GeometriesList returns Nothing
            ' otherwise. A probe with modality 1 that yields no geometry resets the flag and
            ' returns -100000.
            _initializationDone = True
            Dim geoList As List(Of String) = GeometriesList(1)
            If geoList IsNot Nothing AndAlso geoList.Count > 0 Then
                _instanceId = Guid.NewGuid()
                _instanceCreated = Now()
                _initializationDone = True
                Return 0
            Else
                _initializationDone = False
                Return -100000
            End If
        Else
            _initializationDone = False
            Return iRes
        End If

    End Function

    Public Function isDebugMode() As Boolean
        Return False
    End Function

    Private Function myCheck(ByRef bValue As Boolean) As Boolean
        bValue = True
    End Function

    ''' <summary>
    ''' Disposes the container but keeps the reference. Later calls are kept off the disposed
    ''' container only by the cleared flag, until Init builds a new one. It always returns 0.
    ''' </summary>
    Friend Function DllRelease() As Integer
        InitService.RealDllRelease()
        If _container IsNot Nothing Then _container.Dispose()
        _initializationDone = False
        _instanceId = Nothing
        _instanceCreated = Nothing
        Return 0
    End Function

    Friend ReadOnly Property sPath() As String
        Get
            Return _sPath
        End Get
    End Property

    ''' <summary>
    ''' Declared without a type, so it returns Object wrapping the Boolean flag.
    ''' </summary>
    Friend ReadOnly Property InitializationDone
        Get
            Return _initializationDone
        End Get
    End Property

    Friend ReadOnly Property InstanceId As Guid
        Get
            Return _instanceId
        End Get
    End Property

    Friend ReadOnly Property InstanceCreated As DateTime
        Get
            Return _instanceCreated
        End Get
    End Property


#Region "Activation"


    ''' <summary>
    ''' When a serial activation already exists, it returns True at once and sMessageOut is left as
    ''' the caller passed it.
    ''' </summary>
    Friend Function Activate(sActivationCode As String, ByRef sMessageOut As String) As Boolean
        If ActivationService.CheckActivation(ActivationService.ActivationMode.BySerial) Then
            Return True
        End If

        Return ActivationService.Activate(sActivationCode, sMessageOut)
    End Function

    Friend Function GetSerial() As String
        Return ActivationService.GetSerial
    End Function

    ''' <summary>
    ''' Same pattern as Activate: the check is done per mode, so desktop activation is only
    ''' attempted when that mode is not already active.
    ''' </summary>
    Friend Function ActivateForDesktop(sPath As String, ByRef sMessageOut As String) As Boolean
        If ActivationService.CheckActivation(ActivationService.ActivationMode.ForDesktop) Then
            Return True
        End If

        Return ActivationService.ActivateForDesktop(sPath, sMessageOut)
    End Function

    Friend Function ActivateForServer(sPath As String, ByRef sMessageOut As String) As Boolean
        If ActivationService.CheckActivation(ActivationService.ActivationMode.ForServer) Then
            Return True
        End If

        Return ActivationService.ActivateForServer(sPath, sMessageOut)
    End Function

    Friend Function ActivateOnLine(ByRef sMessageOut As String) As Boolean
        If ActivationService.CheckActivation(ActivationService.ActivationMode.OnLine) Then
            Return True
        End If

        Return ActivationService.ActivateOnLine(sMessageOut)
    End Function

#End Region


#Region "Proxy toward Services"

    ''' <summary>
    ''' Only this list method catches exceptions: it traces them and returns Nothing. That lets
    ''' Init's probe turn a service failure into -100000 instead of an exception.
    ''' </summary>
    Friend Function GeometriesList(iModality As Integer) As List(Of String)
        If Not InitializationDone Then Return Nothing

        Try
            Dim geoDtoList = _container.Resolve(Of GeometryService).GetGeometryListByModality(iModality)
            ' Each DTO's Descrizione is returned in the order the service gives them.
            Return geoDtoList.Select(Function(t) t.Descrizione).ToList()
        Catch ex As Exception
            System.Diagnostics.Trace.TraceError(ex.ToString())
        End Try

        Return Nothing
    End Function

    Friend Function MaterialsList() As List(Of String)
        If Not InitializationDone Then Return Nothing

        ' Unlike GeometriesList, exceptions from the service reach the caller.
        Dim matDtoList = _container.Resolve(Of MaterialService).GetMaterialsList()
        Return matDtoList.Select(Function(t) t.Description).ToList()
    End Function

    Friend Function ManifoldsList() As List(Of String)
        If Not InitializationDone Then Return Nothing

        Dim manifoldDtoList = _container.Resolve(Of ManifoldService).GetManifoldList()
        Return manifoldDtoList.Select(Function(t) t.Descrizione).ToList()
    End Function

    Friend Function FluidsList(iFluidType As DllMain.EC6FluidTypes) As List(Of String)
        If Not InitializationDone Then Return Nothing

        ' The fluid type is normalized first, so the refrigerant branch below is chosen on the
        ' corrected value. Refrigerants come from their own list, and every other type is filtered
        ' by type.
        iFluidType = CalculationModule.CoilsDll_FixTipoFluidoConst(iFluidType)
        Dim service = _container.Resolve(Of FluidService)()
        If iFluidType <> DllMain.EC6FluidTypes.ectFluid_refrigerant Then
            Dim fluidDtoList = service.GetFluidsList(iFluidType)
            Return fluidDtoList.Select(Function(t) t.ToFullDescription()).ToList()
        Else
            Dim fluidDtoList = service.GetRefrigerantsList()
            Return fluidDtoList.Select(Function(t) t.ToFullDescription()).ToList()
        End If
    End Function

#End Region

#Region "Calculation"

    ''' <summary>
    ''' Returns 0 without touching sOutputArray when not initialized. Otherwise it creates a project
    ''' from the modality in inputArray(1), then sets geometry and then project data. If either
    ''' setter returns False, nothing is calculated or written to the output.
    ''' </summary>
    Friend Function CalculateFromArray(inputArray As String(), ByRef sOutputArray As String()) As Integer
        If Not InitializationDone Then Return 0
        ' WriteLog=1 in Options.ini turns on a log in the current directory, named InputArray_
        ' plus day-month-year and hours-minutes-seconds.
        Dim bScriviLog As Boolean = (ControllaOpzioniIni("WriteLog") = 1)
        Dim sLogFile As String = My.Computer.FileSystem.CurrentDirectory & "\InputArray_" & Format(Now(), "ddMMyyyy-HHmmss") & ".log"
        If bScriviLog Then
            System.IO.File.WriteAllLines(sLogFile, inputArray)
        End If

        Dim myCoilsProjectService = _container.Resolve(Of CoilsProjectService)
        Dim myCoilsProjectInitializerService = _container.Resolve(Of CoilsProjectInitializerService)()
        Dim myBritevelCalculationService As BritevelCalculationService = Nothing
        Dim mybritevelproject As Teltavel.Bl.CalculationServices.Britevel.BritevelProject = Nothing

        Dim myProject = myCoilsProjectService.CreateProject(myCoilsProjectInitializerService.GetModality(inputArray(1)))

        If bScriviLog Then
            System.IO.File.AppendAllText(sLogFile, vbCrLf & "CreateProject completed!")
            System.IO.File.AppendAllText(sLogFile, vbCrLf & "Current decimal separator: " & Globalization.CultureInfo.CurrentUICulture.NumberFormat.NumberDecimalSeparator)
            Dim forcedSeparator As String = System.Configuration.ConfigurationManager.AppSettings.Item("NumberDecimalSeparator_C8DLL")
            If forcedSeparator <> "" Then
                System.IO.File.AppendAllText(sLogFile, vbCrLf & "Current decimal separator forced: " & forcedSeparator)
            End If
        End If

        If myCoilsProjectInitializerService.SetGeometricalData(inputArray, myProject) Then

            If bScriviLog Then
                System.IO.File.AppendAllText(sLogFile, vbCrLf & "SetGeometricalData completed!")
            End If

            If myCoilsProjectInitializerService.SetProjectData(inputArray, myProject) Then

                If bScriviLog Then
                    System.IO.File.AppendAllText(sLogFile, vbCrLf & "SetProjectData completed!")
                End If

                ' A nonzero bDisattivaBloccoLunghezzaEquivalente option passes True; an absent
                ' option reads as 0 and passes False.
                myCoilsProjectService.CalculateProject(myProject, ControllaOpzioniIni("bDisattivaBloccoLunghezzaEquivalente") <> 0)

                If bScriviLog Then
                    System.IO.File.AppendAllText(sLogFile, vbCrLf & "SetProjectData completed!")
                End If

                ' The Britevel step runs only when Britevel.ini is in sPath. It reads
                ' inputArray(27) and inputArray(29), so the array needs at least 30 elements; CInt
                ' rounds the parsed values to whole numbers.
                If ATTIVAZIONE_MODIFICHE_BRITEVEL() Then
                    myBritevelCalculationService = _container.Resolve(Of BritevelCalculationService)()
                    If myBritevelCalculationService IsNot Nothing Then
                        mybritevelproject = myBritevelCalculationService.CalculateProject(myProject, CInt(CalculationModule.ValS(inputArray(27), False)), CInt(CalculationModule.ValS(inputArray(29), False)))
                    End If
                End If

                ' Base results fill sOutputArray first; the Britevel output is then written into
                ' the same array.
                myCoilsProjectInitializerService.GetDllOutputEmbedded(sOutputArray, myProject)

                If bScriviLog Then
                    System.IO.File.AppendAllText(sLogFile, vbCrLf & "GetDllOutputEmbedded completed!")
                End If

                If ATTIVAZIONE_MODIFICHE_BRITEVEL() AndAlso myBritevelCalculationService IsNot Nothing Then
                    myBritevelCalculationService.GetDllOutputEmbedded(mybritevelproject, sOutputArray)
                End If

            End If
        End If

        ' Without Britevel, the project's own error code is returned. With Britevel active, 0 is
        ' returned whatever the calculation produced.
        If Not ATTIVAZIONE_MODIFICHE_BRITEVEL() Then
            Return myProject.CalculationData.ErrorCode
        End If

        If bScriviLog Then
            System.IO.File.AppendAllText(sLogFile, vbCrLf & "Calculation completed!")
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Follows the coil path, plus SetDesignData on a design project, and always runs with the
    ''' equivalent-length option off. dOutputArray is assigned only when all three setters succeed,
    ''' and the result is always 0.
    ''' </summary>
    Friend Function CalculateFromArray_Design(inputArray As String(), myDesignParameters As DllMain.TDesignParams, ByRef dOutputArray As Double(,)) As Integer
        If Not InitializationDone Then Return 0

        Dim myCoilsProjectService = _container.Resolve(Of CoilsProjectService)
        Dim myCoilsProjectInitializerService = _container.Resolve(Of CoilsProjectInitializerService)()

        Dim myProject = myCoilsProjectService.CreateProjectForDesign(myCoilsProjectInitializerService.GetModality(inputArray(1)))

        If myCoilsProjectInitializerService.SetGeometricalData(inputArray, myProject) Then
            If myCoilsProjectInitializerService.SetProjectData(inputArray, myProject) Then
                If myCoilsProjectInitializerService.SetDesignData(myDesignParameters, myProject) Then
                    myCoilsProjectService.CalculateProject(myProject, False)
                    dOutputArray = myProject.DesignData.Design_OutputArray
                End If
            End If
        End If
        Return 0
    End Function

    Friend Function CalculateFromArray_DesignStr(tInputArray As String(), myDesignParameters As DllMain.TDesignParams, ByRef sOutputArray As String()) As Integer
        ReDim sOutputArray(200)
        Return 0
    End Function


    Friend Function CalculateFromArray_DesignStr2(inputArray As String(), designParamArray As String(), ByRef sOutputArray As String()) As Integer
        ReDim sOutputArray(200)
        Return 0
    End Function
#End Region

#Region "Warnings"

    Friend ReadOnly Property HasWarnings() As Integer
        Get
            Return 0
        End Get
    End Property
#End Region


    ''' <summary>
    ''' Sets project data before geometry, the reverse of the coil path. AndAlso skips geometry,
    ''' calculation and output when project data fails.
    ''' </summary>
    Friend Function HeatRecovery_CalculateFromArray(inputArray As String(), ByRef sOutputArray As String()) As Integer
        If Not InitializationDone Then Return 0

        Dim myHeatRecoveryProjectService = _container.Resolve(Of HeatRecoveryProjectService)
        Dim myHeatRecoveryProjectInitializerService = _container.Resolve(Of HeatRecoveryProjectInitializerService)()

        Dim myProject = myHeatRecoveryProjectService.CreateProject(myHeatRecoveryProjectInitializerService.GetModality(inputArray(1)))

        If myHeatRecoveryProjectInitializerService.SetProjectData(inputArray, myProject) AndAlso
           myHeatRecoveryProjectInitializerService.SetGeometricalData(inputArray, myProject) Then

            myHeatRecoveryProjectService.CalculateProject(myProject)
            myHeatRecoveryProjectInitializerService.GetDllOutputEmbedded(sOutputArray, myProject)
        End If

        ' Both coil error codes are read even when setup failed. The cooling coil's nonzero code
        ' takes precedence over the heating coil's.
        If myProject.CoolingCoilProject.CalculationData.ErrorCode <> 0 Then
            Return myProject.CoolingCoilProject.CalculationData.ErrorCode
        End If

        If myProject.HeatingCoilProject.CalculationData.ErrorCode <> 0 Then
            Return myProject.HeatingCoilProject.CalculationData.ErrorCode
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Does not check initialization. Example: cooling tubes 100, heating tubes 200, cooling
    ''' circuits 10, heating circuits 60 give flows 30 and 60. The smaller, 30, times |60-10|/2 is
    ''' 750, and 750/5000*1.2 is 0.18.
    ''' </summary>
    Friend Function HeatRecovery_CalculateFluidFlow(inputArray As String()) As Double
        ' Reads indices 17, 18, 37 and 38, so the array needs at least 39 elements.
        Dim nTubesCoolingCoil = CalculationModule.ValS(inputArray(17), False)
        Dim nCircuitsCoolingCoil = CalculationModule.ValS(inputArray(18), False)
        Dim nTubesHeatingCoil = CalculationModule.ValS(inputArray(37), False)
        Dim nCircuitsHeatingCoil = CalculationModule.ValS(inputArray(38), False)

        Dim nFile_Circolazione As Double = nTubesCoolingCoil * 0.3
        Dim nFile_CircolazioneHeating As Double = nTubesHeatingCoil * 0.3

        Dim portataAcquaCollSupRaff = nFile_Circolazione
        Dim portataAcquaCollSupRiscaldamento = nFile_CircolazioneHeating

        Dim nCircuiti As Double
        ' The smaller of the two tube-based values is used; on a tie the branches give the same
        ' result.
        If portataAcquaCollSupRaff <= portataAcquaCollSupRiscaldamento Then
            nCircuiti = portataAcquaCollSupRaff * Math.Abs(nCircuitsHeatingCoil - nCircuitsCoolingCoil) / 2
        Else
            nCircuiti = portataAcquaCollSupRiscaldamento * Math.Abs(nCircuitsHeatingCoil - nCircuitsCoolingCoil) / 2
        End If

        ' Math.Round to two decimals uses its default round-half-to-even mode.
        Return Math.Round(nCircuiti / 5000 * 1.2, 2)
    End Function
#Region "Piccola comodità"

    Private Function ATTIVAZIONE_MODIFICHE_BRITEVEL() As Boolean
        ' Checked on each call, so adding or removing the file changes behaviour without a new
        ' Init.
        Return My.Computer.FileSystem.FileExists(String.Format("{0}\{1}", sPath, "Britevel.ini"))
    End Function

    ''' <summary>
    ''' Reads Options.ini as name=value lines split on CRLF or LF. A missing file or option yields
    ''' 0, and a later matching line overrides an earlier one. Names are not trimmed, so "WriteLog =
    ''' 1" does not match "WriteLog".
    ''' </summary>
    Private Function ControllaOpzioniIni(nomeOpzione As String) As Integer
        ControllaOpzioniIni = 0
        Dim nomeFile As String = sPath & "\Options.ini"
        If My.Computer.FileSystem.FileExists(nomeFile) Then
            Dim testo As String = My.Computer.FileSystem.ReadAllText(nomeFile)
            If testo <> "" Then
                Dim linee = testo.Split({vbCrLf, vbLf}, StringSplitOptions.None)
                Dim parti() As String
                For i As Integer = 0 To linee.Count - 1
                    parti = linee(i).Split("=")
                    If parti(0) = nomeOpzione Then
                        ' The value must parse as Int32, or Convert throws to the caller.
                        ControllaOpzioniIni = Convert.ToInt32(parti(1))
                    End If
                Next
            End If
        End If
    End Function

#End Region
End Class
