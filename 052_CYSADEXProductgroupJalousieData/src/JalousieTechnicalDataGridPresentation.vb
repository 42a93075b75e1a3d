' Grid presentation of jalousie technical data. It adds a unit-converted minimum-torque text, a
' blade count that marks split jalousies, and jalousie-specific duct-velocity warnings.
Imports CYSADEX.Core
Imports evrilix.ListLabel23
Imports Tools.Interchange

Public Class JalousieTechnicalDataGridPresentation
    Inherits BaseTechnicalDataGridPresentation(Of IJalousieTechnicalData, JZConstructionType)
    Implements IJalousieTechnicalDataGridPresentation

    Public Sub New(technicalData As IJalousieTechnicalData)
        MyBase.New(technicalData)
    End Sub

    Public ReadOnly Property MinTorqueResult As String Implements IJalousieTechnicalDataGridPresentation.MinTorqueResult
        Get
            Return FormatResultValue(_Units.Value(_TechnicalData.MinTorque, clsUnits.eUnit.Torque), clsUnits.eUnit.Torque, Nothing, _Units.Precision(clsUnits.eUnit.Torque), Double.NaN)
        End Get
    End Property

    Public ReadOnly Property NumberOfBladesResult As String Implements IJalousieTechnicalDataGridPresentation.NumberOfBladesResult
        Get
            Dim numberOfBlades As String

            ' A split jalousie shows its per-part count twice; for example, 12 blades with a split
            ' read "2 x 12".
            If _TechnicalData.Splitting = SplitDirection.None Then
                numberOfBlades = _TechnicalData.NumberOfBlades.ToString()
            Else
                numberOfBlades = String.Format("2 x {0}", _TechnicalData.NumberOfBlades)
            End If

            Return numberOfBlades
        End Get
    End Property

    Protected Overrides Sub addDuctVelocityWarningMessages(messages As List(Of String))
        ' The velocity is converted to the display unit system first, so the comparisons and
        ' messages below use the same units as the limit.
        Dim ductVelocityValue As Double = _Units.Value(_TechnicalData.DuctVelocity, clsUnits.eUnit.DuctVelocity)

        ' The "<" and ">" markers come from the base DuctVelocity property and add the low or high
        ' warning with the formatted value.
        If Me.DuctVelocity = "<" Then
            messages.Add(_TranslationService.TranslateFormat("JalousieDuctVelocityLowWarning", False, String.Format(GetValueFormat(clsUnits.eUnit.Velocity, Nothing), ductVelocityValue)))
        End If

        If Me.DuctVelocity = ">" Then
            messages.Add(_TranslationService.TranslateFormat("JalousieDuctVelocityHighWarning", False, String.Format(GetValueFormat(clsUnits.eUnit.Velocity, Nothing), ductVelocityValue)))
        End If

        Dim limit As Double

        ' The limit is 1575 for US units and 8 otherwise. Each must match the unit text set
        ' below.
        If _Units.Location = "US" Then
            limit = 1575
        Else
            limit = 8
        End If

        ' This check is independent of the markers above, so one velocity can trigger both the
        ' high warning and this maximum warning; for example, 9 m/s outside the US exceeds 8 and
        ' adds it.
        If ductVelocityValue > limit Then
            Dim unit As String

            If _Units.Location = "US" Then
                unit = "1575 fpm"
            Else
                unit = "8 m/s"
            End If

            ' The translated template first receives the unit text, and then TranslateFormat fills
            ' in the formatted velocity.
            messages.Add(_TranslationService.TranslateFormat(String.Format(_TranslationService.Translate("JalousieDuctVelocityMax8Warning"), unit), False, String.Format(GetValueFormat(clsUnits.eUnit.Velocity, Nothing), ductVelocityValue)))
        End If
    End Sub
End Class
