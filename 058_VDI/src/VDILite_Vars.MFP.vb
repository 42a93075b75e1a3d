Imports CYSADEX.Business.Product
Imports CYSADEX.Client.Security
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.FieldInterface
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Option.Catalog
Imports CYSADEX.Core.Model.Option.Option
Imports CYSADEX.Data
Imports CYSADEX.ProductGroup.Enum

Imports CYSADEX.ProductGroup.Interfaces
Imports Tools.Interchange
Imports Tools.String
Imports CYSADEX.ProductGroup

Imports EFP.ProductGroup.Service

Partial Public Class VDILite_Vars




    ''' <summary>
    ''' lite MFP
    ''' </summary>
    Protected Friend Shared Function Varslite_MFP(ordercode As IOrderCode) As VdiVariableData
        ' Builds the drawing variables for this plate from the order code; the codes compared
        ' below are matched exactly as written.
        Dim variables As New VdiVariableData ' Objekt für jeweilige Varirablen

        ' --- Variablen übernehmen --- 
        Dim material As String = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation
        Dim schutzfolie As String = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation
        Dim bloecke As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation

        ' Dimensions are passed on unchanged as Double; no range check happens here.
        Dim b As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double) 'mm
        Dim h As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double) 'mm
        Dim t As Double = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double) 'T
        Dim ft As Double = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double) 'FT
        ' 20 remains the radius for any material code not listed below.
        Dim r As Double = 20 'mm
        Dim DR As Integer = 1 ' d.h. Durchsicht ist bei Abfrage Wert 1 aktiviert
        Dim DV As Integer = 1 ' d.h. Durchsicht ist bei Abfrage Wert 1 aktiviert
        Dim GSR As Integer = 1 'Gesamtsockel rechts? (0=ja, 1=nein)
        Dim GSV As Integer = 1  'Gesamtsockel vorne? (0=ja, 1=nein)

        'Sockel----------------------------------------------------------------------------------------

        If bloecke = "CSU" Or bloecke = "FNU" Or bloecke = "TGU" Then
            DR = 0 ' Durchsicht rechts
        ElseIf bloecke = "CSD" Or bloecke = "FND" Then
            DV = 0 'Vorne bleibt die 1265mm breite Seite ohne Glas
        ElseIf bloecke = "WS" Then
            DR = 0
            DV = 0

        End If

        ' Only an empty code clears both base flags; PU/SU clears only the right one, PD/SD only
        ' the front one, and any other code, such as SB, leaves both at 1.
        If schutzfolie = "" Then 'keine Schutzfolie oder Schutzfolie nur oben oder oben unten
            GSR = 0 'Stange endet vor der Tafel
            GSV = 0
        ElseIf schutzfolie = "PU" Or schutzfolie = "SU" Then
            GSR = 0
        ElseIf schutzfolie = "PD" Or schutzfolie = "SD" Then
            GSV = 0
        End If


        Dim abstandschutzfolie As String
        ' SB changes only the frame colour, never the base flags.
        If schutzfolie = "SD" Or schutzfolie = "SU" Or schutzfolie = "SB" Then '"oberen Schutzfolienabstand Rahmen zur Tafel (Gleich: 8 mm)"
            abstandschutzfolie = "ALUMINIUMPOLIERT"
        Else
            abstandschutzfolie = "RAL 9010"
        End If


        If material = "PLA" Then
            r = 22
        ElseIf material = "PLAF" Then
            r = 42
        ElseIf material = "MDF" Or material = "GAL" Or material = "STA" Then
            r = 19
        ElseIf material = "MDFF" Then
            r = 26
        End If

        variables.AddVariable("B", b)
        variables.AddVariable("H", h)
        variables.AddVariable("T", t)
        variables.AddVariable("FT", ft)
        variables.AddVariable("R", r)
        variables.AddVariable("GSR", GSR)
        variables.AddVariable("GSV", GSV)
        variables.AddVariable("DR", DR)
        variables.AddVariable("DV", DV)
        ' Both colour variables get the same colour string, once plain and once shaded.
        variables.AddColor("FARBE1", abstandschutzfolie.ToString)
        variables.AddColorShaded("FARBE2", abstandschutzfolie.ToString)

        Return variables
    End Function

   
End Class
