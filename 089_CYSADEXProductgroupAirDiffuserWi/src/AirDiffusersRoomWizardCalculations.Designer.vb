Imports Tools.Zalnero
Imports CYSADEX.Productgroup.AirDiffuser.Data
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.AirDiffuser.Lib
Imports CYSADEX.Services.Wizard.Data
Imports CYSADEX.Services.Wizard.Data.AirDiffuser
Imports CYSADEX.Core.Extensions
Imports Tools.Interchange
Imports System.Data
Imports CommonServiceLocator

Public Module AirDiffusersRoomWizardCalculations

#Region "Fields"

    ''' <summary>
    ''' Bezeichnung auf der ELS
    ''' </summary>
    Public Property Products As String()


#End Region 'Fields


#Region "Methods"
    ''' <summary>
    ''' Creates a new DataTable
    ''' </summary>
    Public Function InitializeDataTable() As DataTable
        Dim table As New DataTable("Table1")
        Dim headers As String() = InitializeHeaders()

        For i = 0 To headers.Length - 1
            Select Case i
                Case 0, 1, 13, 20, 21, 30, 31, 32, 33, 35, 36, 37, 40, 41, 42, 43
                    table.Columns.Add(headers(i), GetType(String))
                Case 34, 38, 39, 44
                    table.Columns.Add(headers(i), GetType(Integer))
                Case 2 To 12, 14 To 19, 22 To 29, 45
                    table.Columns.Add(headers(i), GetType(Double))
            End Select
        Next

        Return table
    End Function

    ''' <summary>
    ''' Returns the grid headers of all columns
    ''' </summary>
    Public Function InitializeHeaders() As String()
        Dim numberOfHeaders = [Enum].GetValues(GetType(eHeaders)).Length - 1
        Dim headers As String() = New String(numberOfHeaders) {}
        For i = 0 To headers.Length - 1
            headers(i) = GridHeaders(i)
        Next
        Return headers
    End Function

    ''' <summary>
    ''' The column that identifies a result row: its primary key.
    ''' </summary>
    Public ReadOnly Property GridHeaderPosition As Integer
        Get
            Return eHeaders.Key
        End Get
    End Property

    Public ReadOnly Property GridHeaders(ByVal i As Integer) As String
        Get
            Dim result As String
            Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Dim unit As New clsUnits(settingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)
            Dim translatingService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()
            Select Case i
                Case eHeaders.QTY
                    result = translatingService.Translate("QTY")
                Case eHeaders.OrderCode
                    result = translatingService.Translate("Order code", True)
                Case eHeaders.V
                    result = "V/m" & Environment.NewLine & "[" + unit.Unit(clsUnits.eUnit.VolumeFlow) + "]"
                Case eHeaders.vH1
                    result = translatingService.Translate("v at H1") & Environment.NewLine & "[" + unit.Unit(clsUnits.eUnit.Velocity) + "]"
                Case eHeaders.dtH1
                    result = translatingService.Translate("Δt at H1") & Environment.NewLine & "[" + unit.Unit(clsUnits.eUnit.TemperatureAbsolute) + "]"
                Case eHeaders.vL
                    result = translatingService.Translate("v at L") & Environment.NewLine & "[" + unit.Unit(clsUnits.eUnit.Velocity) + "]"
                Case eHeaders.dtL
                    result = translatingService.Translate("Δt at L") & Environment.NewLine & "[" + unit.Unit(clsUnits.eUnit.TemperatureAbsolute) + "]"
                Case eHeaders.dp
                    result = translatingService.Translate("Δpt") & Environment.NewLine & "[" + unit.Unit(clsUnits.eUnit.Pressure) + "]"
                Case eHeaders.LWA
                    result = translatingService.Translate("LWA") & Environment.NewLine & "[" + unit.Unit(clsUnits.eUnit.Loudness) + "]"
                Case eHeaders.NC
                    result = translatingService.Translate("LWNC")
                Case eHeaders.A
                    result = translatingService.Translate("A") & Environment.NewLine & "[" + unit.Unit(clsUnits.eUnit.Length) + "]"
                Case eHeaders.B
                    result = translatingService.Translate("B") & Environment.NewLine & "[" + unit.Unit(clsUnits.eUnit.Length) + "]"
                Case eHeaders.FaceL
                    result = translatingService.Translate("Face L.") & Environment.NewLine & "[" + unit.Unit(clsUnits.eUnit.Length) + "]"
                Case eHeaders.ActiveL
                    result = translatingService.Translate("Act.L.") & Environment.NewLine & "[" + unit.Unit(clsUnits.eUnit.Length) + "]"
                Case eHeaders.X1
                    result = translatingService.Translate("X1") & Environment.NewLine & "[" + unit.Unit(clsUnits.eUnit.Length) + "]"
                Case eHeaders.X2
                    result = translatingService.Translate("X2") & Environment.NewLine & "[" + unit.Unit(clsUnits.eUnit.Length) + "]"
                Case eHeaders.Y1
                    result = translatingService.Translate("Y1") & Environment.NewLine & "[" + unit.Unit(clsUnits.eUnit.Length) + "]"
                Case eHeaders.Y2
                    result = translatingService.Translate("Y2") & Environment.NewLine & "[" + unit.Unit(clsUnits.eUnit.Length) + "]"
                Case eHeaders.UnitPrice
                    result = translatingService.Translate("Unit price")
                Case eHeaders.TotalPrice
                    result = translatingService.Translate("Total price")
                Case Else
                    result = CType(i, eHeaders).ToString
            End Select
            Return result
        End Get
    End Property

#End Region ' Methods

End Module
