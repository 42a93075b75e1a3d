' Labels that display unit names and converted numbers according to the unit system stored in
' settings. Each refresh resolves ISettingsService through the common service locator, reads
' SettingsUnitsData and builds a new clsUnits for its unit-system shortcut, so the service must be
' registered whenever a unit or value is assigned. LabelUnit shows only the unit text, and
' LabelValue overrides its refresh to show the converted value instead. LabelValueUnit is a plain
' WinForms label showing value and unit, optionally wrapped in a translated format string.
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CommonServiceLocator
Imports Tools.Interchange


Namespace Controls
  <System.ComponentModel.ToolboxItem(False)>
  Public Class LabelUnit
    Inherits DevExpress.XtraEditors.LabelControl

#Region "declarations"
    Protected _Unit As clsUnits.eUnit
#End Region

#Region "properties"

    ''' <summary>
    ''' Assignments to Text are ignored; the shown text comes only from UpdateObserver or setText.
    ''' </summary>
    Public Overrides Property Text() As String
      Get
        Return MyBase.Text
      End Get
      Set(ByVal value As String)
      End Set
    End Property

    Public WriteOnly Property Unit() As clsUnits.eUnit
      Set(ByVal value As clsUnits.eUnit)
        Me._Unit = value
        Me.UpdateObserver()
      End Set
    End Property

#End Region

#Region "Public Methods"

    Public Sub New()
      MyBase.New()

    End Sub

    Public Sub New(ByVal unt As clsUnits.eUnit)
      MyBase.New()
      Me.Unit = unt

    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Public so the text can be refreshed again later; shows the unit label for the stored unit.
    ''' </summary>
    Public Overridable Sub UpdateObserver()
      Dim iSettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
      Dim data = iSettingsService.GetSettings(Of SettingsUnitsData)()
      Dim mUnits As New clsUnits(data.SystemOfUnitsShortCut)
      MyBase.Text = mUnits.Unit(Me._Unit)
    End Sub

    ''' <summary>
    ''' Lets code write the base text directly, bypassing the ignoring Text setter.
    ''' </summary>
    Public Sub setText(ByVal value As String)
      MyBase.Text = value
    End Sub

#End Region

  End Class

  <System.ComponentModel.ToolboxItem(False)>
  Public Class LabelValue
    Inherits CYSADEX.Core.Forms.Controls.LabelUnit

#Region "declarations"

    Private _Value As Double

#End Region

#Region "properties"

    Public WriteOnly Property Value() As Double
      Set(ByVal value As Double)
        Me._Value = value
        Me.UpdateObserver()
      End Set
    End Property
#End Region

#Region "Public Methods"

    Public Sub New()
      MyBase.New()

    End Sub

    Public Sub New(ByVal val As Double, ByVal unt As clsUnits.eUnit)
      ' The base constructor sets Unit, which already runs this class's UpdateObserver while
      ' _Value is still zero; assigning Value then refreshes with the real number.
      MyBase.New(unt)
      Me.Value = val


    End Sub

    ''' <summary>
    ''' Sets both fields before a single refresh, instead of the two refreshes that assigning Unit
    ''' and Value separately would cause.
    ''' </summary>
    Public Sub SetProperties(ByVal val As Double, ByVal unt As clsUnits.eUnit)
      Me._Value = val
      Me._Unit = unt
      Me.UpdateObserver()
    End Sub

    Public Overrides Sub UpdateObserver()
      Dim iSettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
      Dim data = iSettingsService.GetSettings(Of SettingsUnitsData)()
      Dim mUnits As New clsUnits(data.SystemOfUnitsShortCut)
      ' Absolute temperature goes through clsUnits.Value. Every other unit is multiplied by its
      ' Factor, and both cases are formatted with the unit's format string.
      Select Case Me._Unit
        Case clsUnits.eUnit.TemperatureAbsolute '°F
          Me.setText(mUnits.Value(Me._Value, Me._Unit).ToString(mUnits.Format(Me._Unit)))
        Case Else
          Me.setText((Me._Value * mUnits.Factor(Me._Unit)).ToString(mUnits.Format(Me._Unit)))
      End Select
    End Sub

#End Region

  End Class

  <System.ComponentModel.ToolboxItem(False)>
  Public Class LabelValueUnit
    Inherits System.Windows.Forms.Label

    Public Sub New()
      MyBase.New()
      ' -1 marks a raw value shown with plain ToString and no unit. Assigning it already runs
      ' UpdateLabelText, and so the settings lookup, during construction.
      Me.Unit = -1

    End Sub

#Region "declarations"
    Private _FormatString As String
    Private _Unit As clsUnits.eUnit
    Private _TheValue As Double

#End Region

#Region "properties"
    Public Property FormatString() As String
      Get
        Return Me._FormatString
      End Get
      Set(ByVal value As String)
        Me._FormatString = value
        UpdateLabelText()
      End Set
    End Property
    Public Property Unit() As clsUnits.eUnit
      Get
        Return Me._Unit
      End Get
      Set(ByVal value As clsUnits.eUnit)
        Me._Unit = value
        UpdateLabelText()
      End Set
    End Property

    Public Property TheValue As Double
      Get
        Return _TheValue
      End Get
      Set(ByVal value As Double)
        _TheValue = value
        UpdateLabelText()
      End Set
    End Property

    Public Overrides Property Text() As String
      Get
        Return MyBase.Text
      End Get
      Set(ByVal value As String)
        ' Text is produced only by UpdateLabelText, which writes MyBase.Text directly.
        Throw New NotSupportedException("Use Property TheValue or FormatString to change the Text.")
      End Set
    End Property

    Public Overridable Sub UpdateObserver()
      UpdateLabelText()
    End Sub

    Private Sub UpdateLabelText()
      Dim txt As String
      Dim iSettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
      Dim data = iSettingsService.GetSettings(Of SettingsUnitsData)()
      Dim mUnits As New clsUnits(data.SystemOfUnitsShortCut)
      ' Temperature is converted with C2F; other units are scaled by Factor. Both are followed by
      ' a space and the unit label.
      If Unit = -1 Then
        txt = TheValue.ToString
      ElseIf Unit = clsUnits.eUnit.Temperature Then
        txt = mUnits.C2F(TheValue).ToString(mUnits.Format(Me.Unit)) & " " & mUnits.Unit(Me.Unit)
      Else
        txt = (TheValue * mUnits.Factor(Me.Unit)).ToString(mUnits.Format(Me.Unit)) & " " & mUnits.Unit(Me.Unit)
      End If
      ' A non-empty FormatString is translated and used as a composite format with the value text
      ' as argument 0. For example, "Max {0}" gives "Max " followed by the value and unit.
      If Not String.IsNullOrEmpty(FormatString) Then
        txt = String.Format(ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService).Translate(FormatString), txt)
      End If
      MyBase.Text = txt
    End Sub


#End Region

  End Class
End Namespace
