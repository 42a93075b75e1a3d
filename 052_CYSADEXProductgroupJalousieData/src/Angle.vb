Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CYSADEX.Core.Services
Imports Tools.Interchange
''' <summary>
'''    Der Angle enthält den Code, den Namen und den Wert eines Winkels.
''' </summary>
Public Class Angle
    ''' <summary>
    '''     Der Code für den Winkel 0° (offen).
    ''' </summary>
    Public Const Degree0 As String = "0° Auf"
    ''' <summary>
    '''     Der Code für den Winkel 10°.
    ''' </summary>
    Public Const Degree10 As String = "10°"
    ''' <summary>
    ''' Keys stay fixed while Name is translated, so compare or store angles by Key or Value,
    ''' never by Name.
    ''' </summary>
    Public Const Degree20 As String = "20°"
    Public Const Degree30 As String = "30°"
    Public Const Degree40 As String = "40°"
    Public Const Degree50 As String = "50°"
    Public Const Degree60 As String = "60°"
    Public Const Degree70 As String = "70°"
    Public Const Degree80 As String = "80°"
    Public Const Degree90 As String = "90° Zu"


    ''' <summary>
    '''    Der Code des Angle.
    ''' </summary>
    <DataMember()>
    Public Property Key As String

    ''' <summary>
    '''    Der Name des Angle.
    ''' </summary>
    <DataMember()>
    Public Property Name As String


    ''' <summary>
    ''' Tilt in degrees from 0 (open) to 90 (closed) in steps of 10, matching the number in Key;
    ''' Degree30 has Value 30.
    ''' </summary>
    <DataMember()>
    Public Property Value As Integer


    ''' <summary>
    '''    Überschreibt die Standard-ToString-Methode so, dass der Name des Winkels zurückgegeben wird.
    ''' </summary>
    ''' <returns>The name of the angle.</returns>
    Public Overrides Function ToString() As String
        ' Gives the translated name set by AngleFactory for display, or Nothing if Name was
        ' never set.
        Return Name
    End Function
End Class
