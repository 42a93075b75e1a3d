''' <summary>
''' Groups efficiency, category, power, air-flow, pressure and speed figures; each numeric property
''' is nullable, so a missing figure stays Nothing instead of reading as zero.
''' </summary>
Public Class ErpData
    Public Property OverallEfficiency As Decimal?
    Public Property MeasurementCategory As String
    Public Property EfficiencyCategory As String
    Public Property EfficiencyGradeN As Decimal?
    Public Property VariableSpeedDrive As String
    Public Property PowerInput As Decimal?
    Public Property AirFlow As Integer?
    Public Property PressureDrop As Integer?
    Public Property RotationalSpeed As Integer?
    Public Property SpecificRatio As Decimal?
End Class
