' Shows summer and winter air conditions in two collapsible layout groups, and passes each
' season's child-control change event on to the owner as a season-specific event. Initialize first
' checks the bound XCubeData. Only when both seasons' air properties are present does it
' initialize the child controls and set the captions; otherwise it disables both groups. Captions
' are rebuilt on a language change and whenever a group's item is shown or hidden, and a collapsed
' group also carries the supply and extract air values in its title. Each caption build fetches
' ITranslatingService from the service locator.
Imports CommonServiceLocator
Imports CYSADEX.Core

''' <summary>
''' With the error flag set to True, any reference to this class is a compile-time error.
''' </summary>
<Obsolete("", True)>
Public Class XCubeAirControl

    Private _XCubeData As Data.XCubeData
    ''' <summary>
    ''' Must be assigned before Initialize, which reads it to decide whether the groups are enabled.
    ''' </summary>
    Public Property XCubeData As Data.XCubeData
        Get
            Return _XCubeData
        End Get
        Set(value As Data.XCubeData)
            _XCubeData = value
        End Set
    End Property

    Public Event XCubeSummerAirPropertiesDataChanged As EventHandler
    Public Event XCubeWinterAirPropertiesDataChanged As EventHandler

    Public Sub Initialize()
        InitializeControls()
        AddEventHandler()
    End Sub

    Private Sub InitializeControls()
        ' Missing data for either season disables both groups together, and returning here skips
        ' child initialization and caption setup.
        If XCubeData Is Nothing OrElse XCubeData.XCubeAirData Is Nothing Then
            winterLayoutControlGroup.Enabled = False
            summerLayoutControlGroup.Enabled = False
            Return
        End If

        If XCubeData.XCubeAirData.WinterAirProperties Is Nothing OrElse XCubeData.XCubeAirData.SummerAirProperties Is Nothing Then
            winterLayoutControlGroup.Enabled = False
            summerLayoutControlGroup.Enabled = False
            Return
        End If

        summerAirPropertiesControl.Initialize()
        winterAirPropertiesControl.Initialize()

        UpdateData(True)
    End Sub

    Private Sub AddEventHandler()
        ' Removing the handlers first keeps repeated Initialize calls from stacking AddHandler
        ' subscriptions of the same handlers.
        RemoveEventHandler()
        AddHandler summerAirPropertiesControl.XCubeAirPropertiesDataChanged, AddressOf OnSummerAirPropertiesDataChanged
        AddHandler winterAirPropertiesControl.XCubeAirPropertiesDataChanged, AddressOf OnWinterAirPropertiesDataChanged
    End Sub

    Private Sub RemoveEventHandler()
        RemoveHandler summerAirPropertiesControl.XCubeAirPropertiesDataChanged, AddressOf OnSummerAirPropertiesDataChanged
        RemoveHandler winterAirPropertiesControl.XCubeAirPropertiesDataChanged, AddressOf OnWinterAirPropertiesDataChanged
    End Sub

    Public Sub UpdateLanguage()
        ' These plain season texts are replaced straight away by the caption updates below, which
        ' may append the air values.
        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        winterLayoutControlGroup.Text = translator.Translate("Winter")
        summerLayoutControlGroup.Text = translator.Translate("Summer")

        UpdateCaptionWinter()
        UpdateCaptionSummer()
    End Sub

    Public Sub UpdateSystemOfUnits()
    End Sub

    Public Sub UpdatePriceSettings()
    End Sub

    Public Sub UpdateMarketArea()
    End Sub

    Private Sub OnSummerAirPropertiesDataChanged(sender As Object, e As EventArgs) Handles summerAirPropertiesControl.XCubeAirPropertiesDataChanged
        RaiseEvent XCubeSummerAirPropertiesDataChanged(Me, e)
    End Sub

    Private Sub OnWinterAirPropertiesDataChanged(sender As Object, e As EventArgs) Handles winterAirPropertiesControl.XCubeAirPropertiesDataChanged
        RaiseEvent XCubeWinterAirPropertiesDataChanged(Me, e)
    End Sub

    Private Sub UpdateData(writeToControl As Boolean)
        UpdateCaptionWinter()
        UpdateCaptionSummer()
    End Sub

    Private Sub OnSummerLayoutControlItemHidden(ByVal sender As Object, ByVal e As EventArgs) Handles summerLayoutControlItem.Hidden
        ' Guards the caption update, which dereferences XCubeAirData without a check of its own.
        If (XCubeData IsNot Nothing) AndAlso (XCubeData.XCubeAirData IsNot Nothing) Then
            UpdateCaptionSummer()
        End If
    End Sub

    Private Sub OnSummerLayoutControlItemShown(ByVal sender As Object, ByVal e As EventArgs) Handles summerLayoutControlItem.Shown
        If (XCubeData IsNot Nothing) AndAlso (XCubeData.XCubeAirData IsNot Nothing) Then
            UpdateCaptionSummer()
        End If
    End Sub

    Private Sub OnWinterLayoutControlItemShown(ByVal sender As Object, ByVal e As EventArgs) Handles winterLayoutControlItem.Shown
        If (XCubeData IsNot Nothing) AndAlso (XCubeData.XCubeAirData IsNot Nothing) Then
            UpdateCaptionWinter()
        End If
    End Sub

    Private Sub OnWinterLayoutControlItemHidden(ByVal sender As Object, ByVal e As EventArgs) Handles winterLayoutControlItem.Hidden
        If (XCubeData IsNot Nothing) AndAlso (XCubeData.XCubeAirData IsNot Nothing) Then
            UpdateCaptionWinter()
        End If
    End Sub

    ''' <summary>
    ''' Precondition: XCubeData and XCubeAirData must be non-null, but a null SummerAirProperties is
    ''' tolerated and yields just the season title.
    ''' </summary>
    Private Sub UpdateCaptionSummer()
        Dim expand As Boolean = summerLayoutControlGroup.Expanded
        Dim airProperties As Data.XCubeAirPropertiesData = Me.XCubeData.XCubeAirData.SummerAirProperties
        ' Passing Not expand shows the values only in the collapsed header, e.g. collapsed summer
        ' with supply 22/45 and extract 26/50 gives "Summer -     Supply air: 22 °C, 45 % r.F.
        ' Extract air: 26 °C, 50 % r.F." with the words translated.
        summerLayoutControlGroup.Text = GetCaption(airProperties, "Summer", Not expand)
    End Sub

    Private Sub UpdateCaptionWinter()
        Dim expand As Boolean = winterLayoutControlGroup.Expanded
        Dim airProperties As Data.XCubeAirPropertiesData = Me.XCubeData.XCubeAirData.WinterAirProperties
        winterLayoutControlGroup.Text = GetCaption(airProperties, "Winter", Not expand)
    End Sub

    Private Function GetCaption(airProperties As Data.XCubeAirPropertiesData, preText As String, fulltext As Boolean) As String
        Dim caption As String
        Dim pre = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(preText)
        ' An expanded group, or absent air properties, falls back to the translated season word
        ' alone.
        If Not fulltext OrElse airProperties Is Nothing Then
            caption = pre
        Else
            caption = String.Format("{0} - {1}", pre, GetCaptionText(airProperties))
        End If
        Return caption
    End Function

    Private Function GetCaptionText(airProperties As Data.XCubeAirPropertiesData) As String
        Dim instance = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' The numbers use String.Format's current-culture default formatting, and the fixed runs
        ' of spaces keep the supply and extract parts apart in the header.
        Return String.Format("    {0}: {1} °C, {2} % r.F.     {3}: {4} °C, {5} % r.F.",
                             instance.Translate("Supply air"), airProperties.SupplyAirTemperature, airProperties.SupplyAirHumidity,
                             instance.Translate("Extract air"), airProperties.ExtractAirTemperature, airProperties.ExtractAirHumidity)
    End Function

End Class
