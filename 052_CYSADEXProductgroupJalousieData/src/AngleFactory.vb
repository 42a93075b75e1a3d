' Builds the ten slat angles from 0 to 90 in steps of 10, each pairing an Angle key constant with
' an English name and its degree value, then translates every name through the located service
' before returning the list.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Services

Public Class AngleFactory
    ''' <summary>
    '''     Erstellt die Winkel.
    ''' </summary>
    ''' <returns> Creates a List of Angle. </returns>
    Public Shared Function Create() As List(Of Angle)
        ' The service is resolved on each call, so the ServiceLocator must be set up before Create
        ' runs.
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim angles As New List(Of Angle)
        angles.AddRange(New Angle() _
            {New Angle With {.Key = Data.Angle.Degree0, .Name = "0° open", .Value = 0},
            New Angle With {.Key = Data.Angle.Degree10, .Name = "10°", .Value = 10},
            New Angle With {.Key = Data.Angle.Degree20, .Name = "20°", .Value = 20},
            New Angle With {.Key = Data.Angle.Degree30, .Name = "30°", .Value = 30},
            New Angle With {.Key = Data.Angle.Degree40, .Name = "40°", .Value = 40},
            New Angle With {.Key = Data.Angle.Degree50, .Name = "50°", .Value = 50},
            New Angle With {.Key = Data.Angle.Degree60, .Name = "60°", .Value = 60},
            New Angle With {.Key = Data.Angle.Degree70, .Name = "70°", .Value = 70},
            New Angle With {.Key = Data.Angle.Degree80, .Name = "80°", .Value = 80},
            New Angle With {.Key = Data.Angle.Degree90, .Name = "90° closed", .Value = 90}})

        For Each c In angles
            ' Only Name is translated; Key keeps its constant, e.g. Degree90 stays "90° Zu" while
            ' "90° closed" is passed to Translate.
            c.Name = translatingService.Translate(c.Name)
        Next

        Return angles
    End Function
End Class
