' A drop-down control whose pop-up is a HeatRecoveryOperatingSideDropDownContent. The pop-up
' raises five option-changed events; each one rebuilds this control's caption from XCubeData and
' is then re-raised to outside listeners. XCubeData must be set before Initialize, because
' InitializeControls hands the same reference to the content control. After that, updates for
' data, language and units flow through this control into the content. Focus leaving the pop-up
' syncs the content and refreshes the caption.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions

Public Class HeatRecoveryOperatingSideDropDown

#Region "Member-Fields"

    ''' <summary>
    ''' Read by UpdateCaption on every rebuild. The content control receives it only once, in
    ''' InitializeControls, so assigning a new object later changes the caption source but not the
    ''' pop-up.
    ''' </summary>
    Private _XCubeData As Data.XCubeData

#End Region

#Region "Constructors"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


    End Sub

#End Region

#Region "Properties"

    Public Property XCubeData As Data.XCubeData

        Get

            Return Me._XCubeData

        End Get

        Set(value As Data.XCubeData)

            Me._XCubeData = value

        End Set

    End Property

    ''' <summary>
    ''' In the development environment the text comes back untranslated. Otherwise the
    ''' ITranslatingService is resolved from the service locator on every call, not cached.
    ''' </summary>
    Private Function Translate(ByVal text As String) As String

        If EnvironmentHelper.InDevelopmentEnvironment Then

            Return text

        End If

        Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(text)

    End Function

    ''' <summary>
    ''' Raised when the corresponding option of this control is changed.
    ''' </summary>
    Public Event HeatRecoveryOptionChanged As EventHandler

    Public Event OperatingSideOptionChanged As EventHandler

    Public Event DeviceDivisionOptionChanged As EventHandler

    Public Event FilterClassOptionChanged As EventHandler

    Public Event feetOptionChanged As EventHandler

    ''' <summary>
    ''' Created by the field initializer, so it exists before Initialize runs. WithEvents lets the
    ''' Handles clauses below attach without AddHandler.
    ''' </summary>
    Private WithEvents _ContentControl As New HeatRecoveryOperatingSideDropDownContent

    ''' <summary>
    ''' Reads live from the content control on every access, so the value matches the pop-up's
    ''' current selection.
    ''' </summary>
    Public ReadOnly Property SelectedHeatRecoveryIndex As Integer

        Get

            Return Me._ContentControl.SelectedHeatRecoveryIndex

        End Get

    End Property

    Public ReadOnly Property SelectedOperatingSideIndex As Integer

        Get

            Return Me._ContentControl.SelectedOperatingSideIndex

        End Get

    End Property

#End Region

#Region "Event Handler"

    ''' <summary>
    ''' The caption is rebuilt before the event is re-raised, so subscribers already see the updated
    ''' text. The original sender and arguments are passed through unchanged.
    ''' </summary>
    Private Sub ContentControl_XCubeHeatRecoveryOptionChanged(sender As Object, e As EventArgs) Handles _ContentControl.HeatRecoveryOptionChanged

        Me.UpdateCaption()

        RaiseEvent HeatRecoveryOptionChanged(sender, e)

    End Sub

    Private Sub ContentControl_XCubeOperatingSideOptionChanged(sender As Object, e As EventArgs) Handles _ContentControl.OperatingSideOptionChanged

        Me.UpdateCaption()

        RaiseEvent OperatingSideOptionChanged(sender, e)

    End Sub

    Private Sub ContentControl_XCubeDeviceDivisionOptionChanged(sender As Object, e As EventArgs) Handles _ContentControl.DeviceDivisionOptionChanged

        Me.UpdateCaption()

        RaiseEvent DeviceDivisionOptionChanged(sender, e)

    End Sub

    Private Sub ContentControl_XCubeFilterClassOptionChanged(sender As Object, e As EventArgs) Handles _ContentControl.FilterClassOptionChanged

        Me.UpdateCaption()

        RaiseEvent FilterClassOptionChanged(sender, e)

    End Sub

    Private Sub ContentControl_XCubeFeetOptionChanged(sender As Object, e As EventArgs) Handles _ContentControl.FeetOptionChanged

        Me.UpdateCaption()

        RaiseEvent feetOptionChanged(sender, e)

    End Sub


    ''' <summary>
    ''' When focus leaves the pop-up, the content is synced with writeToControl False and the
    ''' caption rebuilt, so the closed control shows what the user picked.
    ''' </summary>
    Private Sub ContentControl_Leave(sender As Object, e As EventArgs) Handles _ContentControl.Leave

        Me.UpdateData(False)
        Me.UpdateCaption()
    End Sub

    ''' <summary>
    ''' Despite its name, this handles this control's own SizeChanged, not the content's, and
    ''' redraws the caption at the new size.
    ''' </summary>
    Private Sub ContentControl_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged

        Me.UpdateCaption()

    End Sub

#End Region

#Region "Public"

    Public Sub Initialize()

        Me.InitializeControls()

    End Sub

    ''' <summary>
    ''' The content is configured and given XCubeData before its own Initialize, so it initialises
    ''' against the data. It is assigned as PopUpControl only after that.
    ''' </summary>
    Private Sub InitializeControls()

        With Me._ContentControl

            .AutoSize = True
            .AutoSizeMode = AutoSizeMode.GrowOnly
            .Dock = DockStyle.Fill
            .XCubeData = Me.XCubeData

            .Initialize()

        End With

        Me.SetAppearance()
        Me.PopUpControl = Me._ContentControl

        Me.UpdateCaption()

        Me.ShowCloseButton = True
    End Sub

#End Region

#Region "Public"

    ''' <summary>
    ''' The flag goes to the content control unchanged. The caption is rebuilt afterwards in either
    ''' direction.
    ''' </summary>
    Public Sub UpdateData(ByVal writeToControl As Boolean)

        Me._ContentControl.UpdateData(writeToControl)
        Me.UpdateCaption()

    End Sub

    Public Sub UpdateLanguage()

        ' This fixed text stays only without data; with data present the caption rebuild below
        ' replaces it with the option summary.
        Me.DropDownText = Translate("Geräte Konfiguration")

        Me._ContentControl.UpdateLanguage()
        Me.UpdateCaption()

    End Sub

    ''' <summary>
    ''' Only forwarded; the caption is not rebuilt here.
    ''' </summary>
    Public Sub UpdateSystemOfUnits()
        Me._ContentControl.UpdateSystemOfUnits()
    End Sub

#End Region


#Region "Private"

    ''' <summary>
    ''' The caption is built only when both XCubeData and its XCubeOptionsData are present;
    ''' otherwise DropDownText keeps its previous value. The heat recovery segment repeats the
    ''' operating side, e.g. "Heat recovery: R, A   Operating side: A   ", then a line break, then
    ''' device division, filter class and feet separated by three spaces.
    ''' </summary>
    Private Sub UpdateCaption()

        Dim strheatRecovery As String = String.Empty
        Dim stroopertingSide As String = String.Empty
        Dim strdeviceDivision As String = String.Empty
        Dim strfilterClass As String = String.Empty
        Dim strfeet As String = String.Empty

        If IsNothing(Me.XCubeData) = False Then

            If IsNothing(Me.XCubeData.XCubeOptionsData) = False Then

                strheatRecovery = String.Format("{0}: {1}, {2}", Me.Translate("Heat recovery"), Me.Translate(Me.XCubeData.XCubeOptionsData.HeatRecoveryType.ToString), Me.Translate(Me.XCubeData.XCubeOptionsData.OperatingSide.ToString))
                stroopertingSide = String.Format("{0}: {1}", Me.Translate("Operating side"), Me.Translate(Me.XCubeData.XCubeOptionsData.OperatingSide.ToString))
                ' Device division comes from order code part "09", option "01",
                ' CurrentPresentation; feet come from part "11", option "01",
                ' CurrentSignature.Title. Both are translated like the enum names.
                strdeviceDivision = String.Format("{0}: {1}", Me.Translate("Device division"), Me.Translate(Me.XCubeData.OrderCode.GetPart("09").GetOption("01").CurrentPresentation))
                strfilterClass = String.Format("{0}: {1}", Me.Translate("Filter class"), Me.Translate(Me.XCubeData.XCubeOptionsData.FilterClass.ToString))
                strfeet = String.Format("{0}: {1}", Me.Translate("Feet"), Me.Translate(Me.XCubeData.OrderCode.GetPart("11").GetOption("01").CurrentSignature.Title))
                Me.DropDownText = String.Format("{0}   {1}   {2}{3}   {4}   {5}", strheatRecovery, stroopertingSide, vbCrLf, strdeviceDivision, strfilterClass, strfeet)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Word wrap with word-ellipsis trimming lets the two-line caption fit the control. The named
    ''' skin is applied to the drop-down.
    ''' </summary>
    Private Sub SetAppearance()

        Me.DropDownWordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.DropDownTextTrimming = DevExpress.Utils.Trimming.EllipsisWord
        Me.DropDownSkin = "QuaroFen"

    End Sub

#End Region

End Class
