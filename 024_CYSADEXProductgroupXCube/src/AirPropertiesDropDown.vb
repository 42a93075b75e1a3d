' Shows a drop-down whose collapsed text summarises winter and summer inlet air conditions from a
' shared XCubeData, and whose popup is an AirPropertiesDropDownContent. XCubeData must be set
' before Initialize, because InitializeControls hands that reference to the content control and
' then initializes it. Change events from the content are passed on as this control's two events,
' after the caption is rebuilt. Leaving the content or closing the popup reads the editor values
' back and refreshes the caption. Language and unit changes are passed to the content.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.DXErrorProvider
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Productgroup.XCube.Data
Imports Tools
Imports Tools.Interchange
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Extensions

Public Class AirPropertiesDropDown
    Inherits DropDownWithPopUp

    '***************************************************************************
    '* Structure Name:    AirPropertiesDropDown
    '* 
    '* Beschreibung
    '* ------------
    '* Diese Klasse stellt das Eingabefeld und die Darstellung des AirTemperature-
    '*  DropDownControls dar.
    '***************************************************************************

#Region "private class Members"


#End Region

#Region "public class Members"

    '***************************************************************************
    '* Structure Name:     XCubeWinterAirPropertiesDataChanged
    '* 
    '* Beschreibung
    '* ------------
    '* Event nach Datenänderung der Daten.
    '***************************************************************************
    Public Event XCubeWinterAirPropertiesDataChanged As EventHandler

    '***************************************************************************
    '* Structure Name:     XCubeSummerAirPropertiesDataChanged
    '* 
    '* Beschreibung
    '* ------------
    '* Event nach Datenänderung der Daten.
    '***************************************************************************
    Public Event XCubeSummerAirPropertiesDataChanged As EventHandler

    ''' <summary>
    ''' The setter only stores the reference, so assigning a new XCubeData after Initialize does not
    ''' reach the content control, which keeps the object it got in InitializeControls.
    ''' </summary>
    Private _XCubeData As Data.XCubeData
    '***************************************************************************
    '* Structure Name:    XCubeData
    '* 
    '* Beschreibung
    '* ------------
    '* Interne Datenklasse.
    '***************************************************************************

    Public Property XCubeData() As Data.XCubeData
        Get
            Return _XCubeData
        End Get
        Set(ByVal Value As Data.XCubeData)
            _XCubeData = Value
        End Set
    End Property

    ''' <summary>
    ''' In the development environment the text is returned untranslated; otherwise
    ''' ITranslatingService is resolved from the service locator on every call.
    ''' </summary>
    Private Function Translate(ByVal text As String) As String
        If EnvironmentHelper.InDevelopmentEnvironment Then Return text
        Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(text)
    End Function

#End Region

#Region "PROTECTED area"

#Region "private Properties"
    ''' <summary>
    ''' Created together with this control, so the Handles clauses below are wired from
    ''' construction, even before Initialize.
    ''' </summary>
    Private WithEvents _ContentControl As AirPropertiesDropDownContent = New AirPropertiesDropDownContent()
#End Region

#Region "protected Methods"

    ''' <summary>
    ''' The caption is rebuilt before the event is raised, so subscribers already see the updated
    ''' DropDownText; the content control is passed on as sender.
    ''' </summary>
    Private Sub ContentControl_XCubeWinterAirPropertiesDataChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles _ContentControl.XCubeWinterAirPropertiesDataChanged

        UpdateCaption()
        RaiseEvent XCubeWinterAirPropertiesDataChanged(sender, e)
    End Sub

    Private Sub ContentControl_XCubeSummerAirPropertiesDataChanged(ByVal sender As Object, ByVal e As EventArgs) _
       Handles _ContentControl.XCubeSummerAirPropertiesDataChanged

        UpdateCaption()
        RaiseEvent XCubeSummerAirPropertiesDataChanged(sender, e)
    End Sub

    '***************************************************************************
    '* Structure Name:     ContentControl_Leave
    '* 
    '* Beschreibung
    '* ------------
    '* Nach Leave UpdateData(False) und UpdateCaption aufrufen, weil sonst beim
    '* verlassen des Dialoges keine Daten uebergeben werden.
    '***************************************************************************
    Private Sub ContentControl_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles _ContentControl.Leave
        ' Passing False takes the values still in the editors into the data before the caption is
        ' built from XCubeData.
        UpdateData(False)
        UpdateCaption()
    End Sub

    ''' <summary>
    ''' Uses the same sequence as Leave, so closing the popup also commits the edits even when focus
    ''' never left the content.
    ''' </summary>
    Private Sub OnCloseUp(ByVal sender As Object, ByVal e As EventArgs) Handles Me.CloseUp
        UpdateData(False)
        UpdateCaption()
    End Sub

    ''' <summary>
    ''' This handles the drop-down's own SizeChanged, not the content's.
    ''' </summary>
    Private Sub ContentControl_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SizeChanged
        UpdateCaption()
    End Sub

    Public Sub Initialize()
        InitializeControls()
    End Sub

    ''' <summary>
    ''' XCubeData is assigned before .Initialize because the content's initialization reads
    ''' XCubeData.XCubeAirData, so both must be non-Nothing at this point. PopUpControl is assigned
    ''' only after the content is ready.
    ''' </summary>
    Private Sub InitializeControls()
        With _ContentControl
            .AutoSize = True
            .AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
            .Dock = DockStyle.Fill
            .XCubeData = XCubeData
            .Initialize()
        End With
        SetAppearance()
        PopUpControl = _ContentControl
        UpdateCaption()
    End Sub


    Private Sub UpdateData(ByVal writeToControl As Boolean)
        _ContentControl.UpdateData(writeToControl)
    End Sub

    '***************************************************************************
    '* Structure Name:     UpdateLanguage
    '* 
    '* Beschreibung
    '* ------------
    '* Updaten des Language abhängigen Texte.
    '***************************************************************************
    Public Sub UpdateLanguage()
        DropDownText = Translate("Inlet temperatures")
        _ContentControl.UpdateLanguage()
        UpdateCaption()
    End Sub

    Public Sub UpdateSystemOfUnits()
        _ContentControl.UpdateSystemOfUnits()
    End Sub

    ''' <summary>
    ''' The text is replaced only when both seasons exist; otherwise DropDownText keeps its previous
    ''' value, such as the "Inlet temperatures" text from UpdateLanguage. Format "{0}{2}{1}" puts
    ''' the winter line, a newline, then the summer line. The two labels get different tab counts (6
    ''' and 4), and those tabs are part of the text passed to Translate.
    ''' </summary>
    Private Sub UpdateCaption()
        If XCubeData IsNot Nothing Then
            If XCubeData.XCubeAirData IsNot Nothing Then
                If XCubeData.XCubeAirData.SummerAirProperties IsNot Nothing _
                    AndAlso XCubeData.XCubeAirData.WinterAirProperties IsNot Nothing Then
                    Dim ap As XCubeAirPropertiesData = XCubeData.XCubeAirData.WinterAirProperties
                    Dim apSummer As XCubeAirPropertiesData = XCubeData.XCubeAirData.SummerAirProperties
                    Dim text As String = String.Format("{0}{2}{1}", _
                        GetCaption(ap, "Winter" & AddTabs(6), True), _
                        GetCaption(apSummer, "Summer" & AddTabs(4), True), _
                        Environment.NewLine)
                    DropDownText = text
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns only the translated prefix when fulltext is False or airProperties is Nothing;
    ''' otherwise it returns "prefix - details".
    ''' </summary>
    Private Function GetCaption(ByVal airProperties As XCubeAirPropertiesData, ByVal preText As String, _
            ByVal fulltext As Boolean) As String
        Dim text As String = Translate(preText)
        If Not fulltext OrElse airProperties Is Nothing Then
            Return text
        End If

        Return String.Format("{0} - {1}", text, GetCaptionText(airProperties))

    End Function

    ''' <summary>
    ''' The unit converter is built from the current settings on each call, so the caption follows a
    ''' changed system of units the next time it is rebuilt.
    ''' </summary>
    Private Function GetCaptionText(ByVal airProperties As XCubeAirPropertiesData) As String
        Dim settingsService As Settings.ISettingsService = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()
        Dim slServiceUnits As New clsUnits(settingsService.GetSettings(Of Settings.Data.SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

        Dim preTemp As String = " "
        ' Only the supply temperature gets this: a value of 20 is preceded by a space, and -5 is
        ' not, so the minus sign takes the space's place and the columns line up. The extract
        ' temperature always follows a tab.
        If airProperties.SupplyAirTemperature < 0 Then
            preTemp = ""
        End If

        Return String.Format(AddTabs(4) & "    {0}: " & preTemp & "{1}, {2} % r.F." & AddTabs(1) & "  {3}:" & vbTab & "{4}, {5} % r.F.", _
            Translate("Supply air"), slServiceUnits.valueWithUnitsToString(airProperties.SupplyAirTemperature, clsUnits.eUnit.Temp, " "), airProperties.SupplyAirHumidity, _
            Translate("Extract air"), slServiceUnits.valueWithUnitsToString(airProperties.ExtractAirTemperature, clsUnits.eUnit.Temp, " "), airProperties.ExtractAirHumidity)
    End Function

    ''' <summary>
    ''' Word wrapping with word-ellipsis trimming lets the two-line caption fit a narrow control.
    ''' </summary>
    Private Sub SetAppearance()
        DropDownWordWrap = WordWrap.Wrap

        DropDownTextTrimming = Trimming.EllipsisWord
        ShowCloseButton = True
        DropDownSkin = "QuaroFen"

    End Sub

    ''' <summary>
    ''' Only XCubeData is checked for Nothing, so XCubeAirData and its WinterAirProperties must
    ''' already exist when this is called.
    ''' </summary>
    Friend Sub UpdateSupplyAirTemperatureInputControl(ByVal writeToControl As Boolean)
        If XCubeData IsNot Nothing Then
            _ContentControl.UpdateData(writeToControl)
            ' Copied after UpdateData so that, when reading back from the controls,
            ' EditWinterSupplyTemp receives the value just taken from the editor.
            XCubeData.XCubeAirData.EditWinterSupplyTemp = XCubeData.XCubeAirData.WinterAirProperties.SupplyAirTemperature
            UpdateCaption()
        End If
    End Sub

#End Region

#End Region

End Class
