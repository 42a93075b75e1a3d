''' <summary>
''' Read-only description of one control component; implementers supply every value, because the
''' interface offers no setters.
''' </summary>
Public Interface IComponentData

  ''' <summary>
  ''' Property ControlComponent = Type of component for example GC-6E, GC-8E
  ''' </summary>
  ReadOnly Property ControlComponent As String
  ''' <summary>
  ''' Hersteller
  ''' </summary>
  ReadOnly Property Manufacturer As String
  ''' <summary>
  ''' Type der Regleinheit
  ''' </summary>
  ReadOnly Property Controller As String
  ''' <summary>
  ''' Type des Stellantrieb
  ''' </summary>
  ReadOnly Property Actuator As String
  ''' <summary>
  ''' Minimum des Druckverlust
  ''' </summary>
  ReadOnly Property DeltaPMin As Integer
  ''' <summary>
  ''' Maximum des Druckverlust
  ''' </summary>
  ReadOnly Property DeltaPMax As Integer
  ''' <summary>
  ''' Ausgeschlossene Baugroessen
  ''' </summary>
  ReadOnly Property ExcludedSizes As String

  ''' <summary>
  ''' Four bounds exposed read-only under these names; this contract enforces no order between
  ''' them.
  ''' </summary>
  ReadOnly Property MinmalMin As Integer
  ReadOnly Property MaximalMin As Integer
  ReadOnly Property MinmalMax As Integer
  ReadOnly Property MaximalMax As Integer
  ''' <summary>
  ''' Soll erzeugendes Drehmoment
  ''' </summary>
  ReadOnly Property Torque As Integer
  ''' <summary>
  ''' Bezug zum Velocity-Messbereich
  ''' </summary>
  ReadOnly Property VMinBasedOn As String

End Interface
