' Popup content with one AirPropertiesControl for winter and one for summer, each bound to the
' matching season in XCubeData.XCubeAirData. Initialize sets up both children, pushes the data
' into them, and ensures each change handler is attached once. When either child reports a change,
' both children are refreshed from the data and the season's event is raised with this control as
' sender. Language, unit and data updates are handed to both children, winter first.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions

Partial Public Class AirPropertiesDropDownContent
    Inherits UserControl

#Region "member vars"


#End Region


#Region "public class members"

    
    ''' <summary>
    ''' Must hold an XCubeData with XCubeAirData set before Initialize, which reads both season
    ''' objects from it.
    ''' </summary>
    Public Property XCubeData() As Data.XCubeData

    Private Function Translate(ByVal text As String) As String
        If EnvironmentHelper.InDevelopmentEnvironment Then Return text
        Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(text)
    End Function

    '***************************************************************************
    '* Structure Name:     XCubeSummerAirPropertiesDataChanged
    '* 
    '* Beschreibung
    '* ------------
    '* Event nach Datenänderung der Daten.
    '***************************************************************************
    Public Event XCubeSummerAirPropertiesDataChanged As EventHandler

    '***************************************************************************
    '* Structure Name:     XCubeWinterAirPropertiesDataChanged
    '* 
    '* Beschreibung
    '* ------------
    '* Event nach Datenänderung der Daten.
    '***************************************************************************
    Public Event XCubeWinterAirPropertiesDataChanged As EventHandler
#End Region

#Region "protected class members"

    Private Sub OnSummerAirPropertiesDataChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles AirPropertiesSummerControl.XCubeAirPropertiesDataChanged
        ' Both children are refreshed from the data, not just the one that changed.
        UpdateData(True)
        RaiseEvent XCubeSummerAirPropertiesDataChanged(Me, e)
    End Sub

    Private Sub OnWinterAirPropertiesDataChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles AirPropertiesWinterControl.XCubeAirPropertiesDataChanged
        UpdateData(True)
        RaiseEvent XCubeWinterAirPropertiesDataChanged(Me, e)
    End Sub

    ''' <summary>
    ''' initialize the controls
    ''' </summary>
    Public Sub Initialize()
        ' The controls are set up and filled before the handlers are re-attached.
        InitializeControls()
        AddEventHandler()
    End Sub
    '***************************************************************************
    '* Structure Name:     InitializeControls
    '* 
    '* Beschreibung
    '* ------------
    '* Initialisierung der Steuerelemente.
    '***************************************************************************
    Private Sub InitializeControls()

        Dim apwcnt As AirPropertiesControl = AirPropertiesWinterControl
        With apwcnt
            .XCubeData = XCubeData
            ' Each child gets both the whole XCubeData and its own season object, and must receive
            ' them before its Initialize.
            .XCubeAirPropertiesData = XCubeData.XCubeAirData.WinterAirProperties
            .Initialize()

        End With

        Dim apscnt As AirPropertiesControl = AirPropertiesSummerControl
        With apscnt
            .XCubeData = XCubeData
            .XCubeAirPropertiesData = XCubeData.XCubeAirData.SummerAirProperties
            .Initialize()
        End With
        ' Writes the data into both editors once both children are initialized.
        UpdateData(True)

    End Sub

    '***************************************************************************
    '* Structure Name:     AddEventHandler
    '* 
    '* Beschreibung
    '* ------------
    '* Hinzufügen aller EventHandler.
    '***************************************************************************
    Private Sub AddEventHandler()
        ' The Handles clauses already attach these methods; removing them first keeps each handler
        ' attached exactly once, even when Initialize runs again.
        RemoveEventHandler()

        AddHandler AirPropertiesSummerControl.XCubeAirPropertiesDataChanged, AddressOf OnSummerAirPropertiesDataChanged
        AddHandler AirPropertiesWinterControl.XCubeAirPropertiesDataChanged, AddressOf OnWinterAirPropertiesDataChanged
 
    End Sub

    '***************************************************************************
    '* Structure Name:     RemoveEventHandler
    '* 
    '* Beschreibung
    '* ------------
    '* Entfernen aller EventHandler.
    '***************************************************************************
    Private Sub RemoveEventHandler()
        RemoveHandler AirPropertiesSummerControl.XCubeAirPropertiesDataChanged, AddressOf OnSummerAirPropertiesDataChanged
        RemoveHandler AirPropertiesWinterControl.XCubeAirPropertiesDataChanged, AddressOf OnWinterAirPropertiesDataChanged
    End Sub

    '***************************************************************************
    '* Structure Name:     UpdateLanguage
    '* 
    '* Beschreibung
    '* ------------
    '* Updaten des Language abhängigen Texte.
    '***************************************************************************
    Public Sub UpdateLanguage()
        ' The group captions are plain season names; each child then translates its own texts.
        GroupControl1.Text = Translate("Winter")
        GroupControl2.Text = Translate("Summer")
        Me.AirPropertiesWinterControl.UpdateLanguage(Nothing)
        Me.AirPropertiesSummerControl.UpdateLanguage(Nothing)
    End Sub

    Public Sub UpdateSystemOfUnits()
        Me.AirPropertiesWinterControl.UpdateSystemOfUnits()
        Me.AirPropertiesSummerControl.UpdateSystemOfUnits()
    End Sub

    ''' <summary>
    ''' The drop-down calls this with False to read the editors back, and this control's change
    ''' handlers call it with True to write the data out.
    ''' </summary>
    Friend Sub UpdateData(ByVal writeToControl As Boolean)

        AirPropertiesWinterControl.UpdateData(writeToControl)
        AirPropertiesSummerControl.UpdateData(writeToControl)

        
    End Sub
#End Region

End Class
