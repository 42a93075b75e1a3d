' Pop-up content that hosts HumidifierPanel and relays its HumidifierDataChanged as its own event.
' Language, unit and data updates pass straight through to the panel. XCubeData must be set before
' Initialize, which hands the reference to the panel, initialises it, writes data into its
' controls and then attaches the relay handler.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions

Public Class HumidifierDropDownDownContent

#Region "Member-Fields"

    Private _XCubeData As Data.XCubeData

#End Region

    Public Sub New()

        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#Region "Properties"

    Public Property XCubeData As Data.XCubeData

        Get

            Return Me._XCubeData

        End Get

        Set(value As Data.XCubeData)

            Me._XCubeData = value

        End Set

    End Property

    Private Function Translate(ByVal text As String) As String

        If EnvironmentHelper.InDevelopmentEnvironment Then

            Return text

        End If

        Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(text)

    End Function

    Public Event HumidifierDataChanged As EventHandler

    Public Event ClosePullDownMenu As EventHandler

#End Region


    ''' <summary>
    ''' Forwards the panel's sender, not this control, so listeners see the original source.
    ''' </summary>
    Private Sub HumidifierPanel_HumidifierDataChanged(sender As Object, e As EventArgs)

        RaiseEvent HumidifierDataChanged(sender, e)

    End Sub

#Region "Public"

    Public Sub Initialize()

        Me.InitializeControls()
        Me.AddEventHandler()
    End Sub

    Private Sub InitializeControls()

        With Me.HumidifierPanel

            .AutoSize = True
            .AutoSizeMode = AutoSizeMode.GrowAndShrink
            .Dock = DockStyle.Fill
            .XCubeData = Me.XCubeData

            .Initialize()

        End With

        ' Runs after the panel's Initialize, with writeToControl True, so the panel shows the
        ' current data at once.
        Me.UpdateData(True)

    End Sub

    ''' <summary>
    ''' The handler is removed first so that repeated Initialize calls leave exactly one
    ''' subscription. Otherwise each change would raise HumidifierDataChanged once per call.
    ''' RemoveHandler on a handler that is not attached does nothing.
    ''' </summary>
    Private Sub AddEventHandler()

        Me.RemoveEventHandler()

        AddHandler Me.HumidifierPanel.HumidifierDataChanged, AddressOf Me.HumidifierPanel_HumidifierDataChanged

    End Sub

    Private Sub RemoveEventHandler()

        RemoveHandler Me.HumidifierPanel.HumidifierDataChanged, AddressOf Me.HumidifierPanel_HumidifierDataChanged


    End Sub

    Private Sub CloseBtn_Click(ByVal sender As Object, ByVal e As EventArgs)

        RaiseEvent ClosePullDownMenu(sender, e)

    End Sub


    Public Sub UpdateLanguage()

        Me.HumidifierPanel.UpdateLanguage()

    End Sub

    Public Sub UpdateSystemOfUnits()

        Me.HumidifierPanel.UpdateSystemOfUnits()

    End Sub

    Public Sub UpdateData(ByVal writeToControl As Boolean)

        Me.HumidifierPanel.UpdateData(writeToControl)

    End Sub

#End Region
End Class
