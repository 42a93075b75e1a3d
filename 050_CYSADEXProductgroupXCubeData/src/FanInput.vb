' Holds one fan operating point. GetRequestString flattens it into a semicolon-separated request
' line. ToString formats the same values as an indented multi-line listing for display.
Imports System.Text

Public Class FanInput

    Public Property Volumeflow As Double
    Public Property TotalPressureDrop As Double
    Public Property Temperature As Double
    Public Property AirDensity As Double
    Public Property ArticleNumber As Integer

    Public Function GetRequestString() As String
        ' Field order is
        ' ArticleNumber;0;0;AirDensity;;Temperature;TotalPressureDrop;Volumeflow/3600;; with empty
        ' fields kept. For example, 12, 1.2, 20, 300 and 3600 give "12;0;0;1.2;;20;300;1;;".
        ' Invariant culture forces a dot decimal separator on any locale.
        Return ArticleNumber & ";0;0;" & AirDensity.ToString(System.Globalization.CultureInfo.InvariantCulture) & ";" & ";" & Temperature.ToString(System.Globalization.CultureInfo.InvariantCulture) & ";" & TotalPressureDrop.ToString(System.Globalization.CultureInfo.InvariantCulture) & ";" & (Volumeflow / 3600).ToString(System.Globalization.CultureInfo.InvariantCulture) & ";" & ";"
    End Function

    ''' <summary>
    ''' String.Format uses the current culture, so decimals here may differ from the request string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim builder As StringBuilder = New StringBuilder
        builder.AppendLine(String.Format("  Volumeflow= {0}", Volumeflow))
        builder.AppendLine(String.Format("  TotalPressureDrop= {0}", TotalPressureDrop))
        builder.AppendLine(String.Format("  Temperature= {0}", Temperature))
        builder.AppendLine(String.Format("  AirDensity= {0}", AirDensity))
        builder.AppendLine(String.Format("  ArticleNumber= {0}", ArticleNumber))
        Return builder.ToString()
    End Function
End Class
