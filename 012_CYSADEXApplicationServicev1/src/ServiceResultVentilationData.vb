' Ventilation data for a result: the air type, integer unit codes for each quantity, the effective
' area, the operating range values, and settings keyed by Guid.
Imports System.Collections.Generic

Public Class ServiceResultVentilationData

    Public Property AirType As AirType

    Public Property UnitAirflow As Integer

    Public Property UnitPressureDiff As Integer

    Public Property UnitSoundLevel As Integer

    Public Property UnitEffectiveArea As Integer

    Public Property EffectiveArea As Double

    Public Property OperatingRange As List(Of Integer)

    Public Property Settings As Dictionary(Of Guid, ServiceResultSetting)

End Class
