' Turns a color name into a VdiColor that carries a semicolon-separated color line. GetColor
' normalizes the input and then takes one of two paths. A RAL code gets a line built from the RAL
' repository by GetRalColorLine. A named material gets its line from VDI_DEFAULTCOLORS, scaled by
' ApplyShade. Both paths format numbers with VdiVariableData.CULTURE, which fixes the decimal
' separator, and any other input raises NotSupportedException.
Imports System.Text.RegularExpressions
Imports CommonServiceLocator
Imports CYSADEX.Data
Imports CYSADEX.Data.DataAccess.Interfaces

Public NotInheritable Class VdiColorFactory

    ''' <summary>
    ''' Keys are uppercase, to match the normalized input in GetColor. Each value is an unshaded
    ''' line in the layout noted in GetRalColorLine, with field 1 set to the literal INDEX and a
    ''' trailing semicolon.
    ''' </summary>
    Private Shared ReadOnly VDI_DEFAULTCOLORS As Dictionary(Of String, String) = New Dictionary(Of String, String) From {
           {"ALUMINIUMALT", "970.04;INDEX;0.5;0.5;0.5;1;0.5;0.6;0.6;1;0.8;0.8;0.8;1;64;0;0;0;1;"},
           {"ALUMINIUMMATT", "970.04;INDEX;0.3;0.3;0.3;1;0.8;0.8;0.8;1;0.9;0.9;0.9;1;24;0;0;0;1;"},
           {"ALUMINIUMPOLIERT", "970.04;INDEX;0.4;0.4;0.4;1;0.8;0.8;0.8;1;1;1;1;1;48;0;0;0;1;"},
           {"BRONZEALT", "970.04;INDEX;0.4;0.3;0.3;1;0.4;0.4;0.2;1;0.6;0.6;0.2;1;64;0;0;0;1;"},
           {"BRONZEMATT", "970.04;INDEX;0.2;0.1;0.1;1;0.6;0.4;0.2;1;0.6;0.4;0.2;1;24;0;0;0;1;"},
           {"BRONZEPOLIERT", "970.04;INDEX;0.3;0.2;0.2;1;0.6;0.4;0.2;1;0.7;0.5;0.3;1;48;0;0;0;1;"},
           {"CHROMMATT", "970.04;INDEX;0.3;0.3;0.3;1;1;1;1;1;1;1;1;1;24;0;0;0;1;"},
           {"CHROMPOLIERT", "970.04;INDEX;0.4;0.4;0.4;1;1;1;1;1;1;1;1;1;48;0;0;0;1;"},
           {"EISENALT", "970.04;INDEX;0.5;0.5;0.4;1;0.7;0.6;0.6;1;0.6;0.6;0.2;1;64;0;0;0;1;"},
           {"EISENMATT", "970.04;INDEX;0.3;0.3;0.4;1;0.7;0.7;0.8;1;0.9;0.9;1;1;28;0;0;0;1;"},
           {"EISENPOLIERT", "970.04;INDEX;0.4;0.4;0.4;1;0.7;0.7;0.8;1;1;1;1;1;48;0;0;0;1;"},
           {"GLASGETÖNT", "970.04;INDEX;0.1;0.2;0.1;0.15;0.1;0.2;0.1;0.15;0.8;1;0.8;0.5;64;0;0;0;1;"},
           {"GLASKRISTALL", "970.04;INDEX;0.05;0.05;0.05;0.05;0.05;0.05;0.05;0.1;1;1;1;0.3;64;0;0;0;1;"},
           {"GLASNORMAL", "970.04;INDEX;0.05;0.1;0.05;0.1;0.05;0.1;0.05;0.1;0.9;1;0.9;0.4;64;0;0;0;1;"},
           {"GOLDMATT", "970.04;INDEX;0.3;0.2;0.1;1;0.8;0.6;0.2;1;0.7;0.6;0.4;1;24;0;0;0;1;"},
           {"GOLDPOLIERT", "970.04;INDEX;0.3;0.2;0.1;1;0.8;0.6;0.2;1;0.8;0.7;0.2;1;48;0;0;0;1;"},
           {"JADE", "970.04;INDEX;0.1;0.2;0.2;0.9;0.5;0.9;0.6;0.9;0.3;0.3;0.3;0.9;16;0;0;0;1;"},
           {"KUPFERALT", "970.04;INDEX;0.4;0.1;0;1;0.5;0.3;0.1;1;0.5;0.3;0.2;1;64;0;0;0;1;"},
           {"KUPFERMATT", "970.04;INDEX;0.2;0.1;0;1;0.9;0.5;0.2;1;0.8;0.5;0.3;1;24;0;0;0;1;"},
           {"KUPFERPOLIERT", "970.04;INDEX;0.3;0.1;0;1;0.9;0.5;0.2;1;1;0.6;0.3;1;48;0;0;0;1;"},
           {"MESSINGALT", "970.04;INDEX;0.5;0.4;0.3;1;0.7;0.5;0.1;1;0.9;0.8;0.7;1;64;0;0;0;1;"},
           {"MESSINGMATT", "970.04;INDEX;0.3;0.2;0.1;1;0.8;0.6;0.1;1;1;0.9;0.8;1;24;0;0;0;1;"},
           {"MESSINGPOLIERT", "970.04;INDEX;0.4;0.3;0.2;1;0.8;0.6;0.1;1;1;1;1;1;48;0;0;0;1;"},
           {"OBSIDIAN", "970.04;INDEX;0.1;0.1;0.1;0.8;0.2;0.2;0.2;0.8;0.3;0.3;0.4;0.8;36;0;0;0;1;"},
           {"PERLMUTT", "970.04;INDEX;0.3;0.2;0.2;0.9;1;0.8;0.8;0.9;0.3;0.3;0.3;0.9;16;0;0;0;1;"},
           {"ROTGUSSALT", "970.04;INDEX;0.3;0.2;0.2;1;0.4;0.3;0.2;1;0.6;0.4;0.2;1;64;0;0;0;1;"},
           {"ROTGUSSMATT", "970.04;INDEX;0.3;0.2;0.2;1;0.7;0.5;0.3;1;0.7;0.5;0.3;1;24;0;0;0;1;"},
           {"ROTGUSSPOLIERT", "970.04;INDEX;0.4;0.3;0.3;1;0.7;0.5;0.3;1;0.8;0.7;0.5;1;48;0;0;0;1;"},
           {"RUBIN", "970.04;INDEX;0.2;0;0;0.6;0.6;0;0;0.6;0.7;0.6;0.6;0.6;64;0;0;0;1;"},
           {"SMARAGD", "970.04;INDEX;0;0.2;0;0.6;0.1;0.6;0.1;0.6;0.6;0.7;0.6;0.6;64;0;0;0;1;"},
           {"STAHLALT", "970.04;INDEX;0.5;0.4;0.4;1;0.7;0.6;0.6;1;0.6;0.6;0.2;1;64;0;0;0;1;"},
           {"STAHLMATT", "970.04;INDEX;0.4;0.35;0.4;1;0.8;0.75;0.8;1;0.9;0.9;1;1;24;0;0;0;1;"},
           {"STAHLPOLIERT", "970.04;INDEX;0.4;0.4;0.4;1;0.8;0.75;0.8;1;1;1;1;1;48;0;0;0;1;"},
           {"TÜRKIS", "970.04;INDEX;0.1;0.2;0.2;0.8;0.4;0.7;0.7;0.8;0.3;0.3;0.3;0.8;16;0;0;0;1;"},
           {"ZINKALT", "970.04;INDEX;0.35;0.4;0.4;1;0.43;0.45;0.51;1;0.65;0.7;0.7;1;64;0;0;0;1;"},
           {"ZINKMATT", "970.04;INDEX;0.15;0.2;0.2;1;0.75;0.78;0.82;1;0.8;0.85;0.9;1;24;0;0;0;1;"},
           {"ZINKPOLIERT", "970.04;INDEX;0.25;0.3;0.3;1;0.75;0.78;0.82;1;0.9;0.95;1;1;48;0;0;0;1;"}
           }

    ''' <summary>
    ''' Matches exactly RAL, one whitespace character and four digits, e.g. "RAL 7016"; GetColor
    ''' inserts that space when it is missing.
    ''' </summary>
    Private Shared ReadOnly RAL_REGEX As Regex = New Regex("^RAL\s{1}\d{4}$")


    ''' <summary>
    ''' Only shared members are used, so no instance is ever created.
    ''' </summary>
    Private Sub New()
    End Sub


    ''' <summary>
    ''' shadeFactor multiplies the color components; the default of 1 leaves them as stored.
    ''' </summary>
    Public Shared Function GetColor(input As String, Optional shadeFactor As Double = 1) As VdiColor

        Dim colorInput As String = input.Trim().ToUpperInvariant()

        ' "ral7016" becomes "RAL7016" and then "RAL 7016". Input such as "RAL  7016", with two
        ' spaces, keeps both spaces and fails the regex.
        If colorInput.StartsWith("RAL") AndAlso Not colorInput.StartsWith("RAL ") Then
            colorInput = "RAL " & colorInput.Remove(0, 3)
        End If

        ' RAL is tested before the dictionary, so a valid RAL code never reaches the default
        ' table. An empty or unknown name falls through to the exception.
        If RAL_REGEX.IsMatch(colorInput) Then
            Return New VdiColor(colorInput, shadeFactor, VdiColorType.RAL, GetRalColorLine(colorInput, shadeFactor))
        ElseIf VDI_DEFAULTCOLORS.ContainsKey(colorInput) Then
            Return New VdiColor(colorInput, shadeFactor, VdiColorType.Default, ApplyShade(VDI_DEFAULTCOLORS(colorInput), shadeFactor))
        Else
            Throw New NotSupportedException()
        End If

    End Function


    Private Shared Function GetRalColorLine(colorInput As String, shadeFactor As Double) As String

        ' Resolves the repository through the service locator, so an IRALRepository must be
        ' registered before a RAL color is requested.
        Dim dataModel As Models.RALLegacy = ServiceLocator.Current.GetInstance(Of IRALRepository)().GetByKey(colorInput, "INT")

        'Data string is [pColorInput;Index;R;G;B;Opakety;R;G;B;Opakety;R;G;B;Opakety;Spekularer Mittelpunkt;Eigenfarbe 1;2;3;Faktor]

        Dim values(18) As String
        values(0) = "970.04"
        values(1) = "INDEX"
        ' Scales a 0–255 channel to 0–1 and applies the shade: R=128 at 0.7 gives 128/255*0.7 ≈
        ' 0.3514, written as "0.351".
        values(2) = (dataModel.sRGB_R / 255 * shadeFactor).ToString("0.000", VdiVariableData.CULTURE.NumberFormat)
        values(3) = (dataModel.sRGB_G / 255 * shadeFactor).ToString("0.000", VdiVariableData.CULTURE.NumberFormat)
        values(4) = (dataModel.sRGB_B / 255 * shadeFactor).ToString("0.000", VdiVariableData.CULTURE.NumberFormat)
        ' Alpha is copied without scaling.
        values(5) = dataModel.Alpha.ToString()
        ' The same shaded RGB and alpha fill all three color groups. In the default table, by
        ' contrast, the three groups usually differ.
        values(6) = values(2)
        values(7) = values(3)
        values(8) = values(4)
        values(9) = values(5)
        values(10) = values(2)
        values(11) = values(3)
        values(12) = values(4)
        values(13) = values(5)
        ' These tail values are fixed and are not multiplied by shadeFactor, unlike the same
        ' fields in ApplyShade.
        values(14) = "64"
        values(15) = "0"
        values(16) = "0"
        values(17) = "0"
        values(18) = "1"

        ' Joins the 19 values with no trailing separator.
        Return String.Join(";", values)

    End Function


    Private Shared Function ApplyShade(colorInput As String, shadeFactor As Double) As String

        ' Fields 2–4, 6–8, 10–12 and 14–18 are multiplied and rewritten with three decimals, while
        ' fields 0, 1, 5, 9 and 13 keep their text. For ALUMINIUMMATT at 0.7, "0.3" becomes
        ' "0.210" and "24" becomes "16.800".
        Dim values As String() = colorInput.Split(";"c)

        'set new values
        values(2) = (Double.Parse(values(2), VdiVariableData.CULTURE.NumberFormat) * shadeFactor).ToString("0.000", VdiVariableData.CULTURE.NumberFormat)
        values(3) = (Double.Parse(values(3), VdiVariableData.CULTURE.NumberFormat) * shadeFactor).ToString("0.000", VdiVariableData.CULTURE.NumberFormat)
        values(4) = (Double.Parse(values(4), VdiVariableData.CULTURE.NumberFormat) * shadeFactor).ToString("0.000", VdiVariableData.CULTURE.NumberFormat)

        values(6) = (Double.Parse(values(6), VdiVariableData.CULTURE.NumberFormat) * shadeFactor).ToString("0.000", VdiVariableData.CULTURE.NumberFormat)
        values(7) = (Double.Parse(values(7), VdiVariableData.CULTURE.NumberFormat) * shadeFactor).ToString("0.000", VdiVariableData.CULTURE.NumberFormat)
        values(8) = (Double.Parse(values(8), VdiVariableData.CULTURE.NumberFormat) * shadeFactor).ToString("0.000", VdiVariableData.CULTURE.NumberFormat)

        values(10) = (Double.Parse(values(10), VdiVariableData.CULTURE.NumberFormat) * shadeFactor).ToString("0.000", VdiVariableData.CULTURE.NumberFormat)
        values(11) = (Double.Parse(values(11), VdiVariableData.CULTURE.NumberFormat) * shadeFactor).ToString("0.000", VdiVariableData.CULTURE.NumberFormat)
        values(12) = (Double.Parse(values(12), VdiVariableData.CULTURE.NumberFormat) * shadeFactor).ToString("0.000", VdiVariableData.CULTURE.NumberFormat)

        values(14) = (Double.Parse(values(14), VdiVariableData.CULTURE.NumberFormat) * shadeFactor).ToString("0.000", VdiVariableData.CULTURE.NumberFormat)

        values(15) = (Double.Parse(values(15), VdiVariableData.CULTURE.NumberFormat) * shadeFactor).ToString("0.000", VdiVariableData.CULTURE.NumberFormat)
        values(16) = (Double.Parse(values(16), VdiVariableData.CULTURE.NumberFormat) * shadeFactor).ToString("0.000", VdiVariableData.CULTURE.NumberFormat)
        values(17) = (Double.Parse(values(17), VdiVariableData.CULTURE.NumberFormat) * shadeFactor).ToString("0.000", VdiVariableData.CULTURE.NumberFormat)

        values(18) = (Double.Parse(values(18), VdiVariableData.CULTURE.NumberFormat) * shadeFactor).ToString("0.000", VdiVariableData.CULTURE.NumberFormat)

        ' The trailing semicolon in each table line yields an empty twentieth field, which is left
        ' alone, so a shaded default line still ends with ";".
        Return String.Join(";", values)

    End Function

End Class
