' Defines a project converter for this product group. The converter registers its series helper at
' construction. When reading a saved project's OC version, it falls back to "1.0.0" if the base
' class finds none. The helper maps an order code to series names by its prefix: one method yields
' the original series to treat the code as, and the other yields the target series name. Both look
' for an "ELAB" marker, and the first also looks for certain "TM" markers. Prefix checks run in a
' fixed order, so a longer prefix that starts like a shorter one must be listed first.
Imports CYSADEX.Core

''' <summary>
''' Converter that carries older saved projects of this product group over to current series,
''' using JalleDorWizardConverterHelper for the series mapping.
''' </summary>
Public Class JalleDorWizardConverter
    Inherits CYSADEX.Core.Converter.ProjectConverter.ConverterBase

    Sub New()
        MyBase.New()

        ' The helper is added once for each converter instance.
        ConverterHelpers.Add(New JalleDorWizardConverterHelper)

    End Sub

    Public Marketareas As String

    Protected CurrentConverterHelper As Core.Services.IConverterHelper

    Private _origData As MainWizardData

    Protected Overrides Sub ConvertProjectItem(item As Core.IItem, ByRef sourceOrdercode As String, sourceXmlDocument As XDocument, target As Core.Model.Positions.IProductData, souvenirBag As List(Of Core.Services.AbstractProjectItemConverter.ConversionEvent))
    End Sub

    Protected Overrides Function GetTargetSerieId(sourceOrdercode As String) As Integer
    End Function

    Protected Overrides Function GetOrigSerie(sourceOrdercode As String) As String
    End Function

    Protected Overrides Function CreateProductData(sourceProductItem As Core.IProductItem, targetSerieId As Integer) As Core.Model.Positions.IProductData
        Return Nothing
    End Function

    Protected Overrides Function GetOcVersion(sourceXmlDocument As XDocument) As String
        ' Example: if the base returns Nothing or "", the result is "1.0.0"; a found version such
        ' as "2.3.1" passes through unchanged.
        Dim ocVersion As String = MyBase.GetOcVersion(sourceXmlDocument)
        If String.IsNullOrEmpty(ocVersion) Then
            ocVersion = "1.0.0"
        End If
        Return ocVersion
    End Function

End Class

Public Class JalleDorWizardConverterHelper
    Implements Core.Services.IConverterHelper

    Public Function TryGetOrigSerieBySerie(sourceOrdercode As String, ByRef origSerie As String) As Boolean Implements Core.Services.IConverterHelper.TryGetOrigSerieBySerie
        Dim success As Boolean = True
        Dim boolValue As Boolean = True
        ' This uses the Select Case True idiom. Each Case expression is evaluated in order, and
        ' the first one that yields True wins. That is why "TVRK" is tested before "TVR";
        ' otherwise a code like "TVRK…ELAB" would map to the TVR series.
        Select Case boolValue
            Case sourceOrdercode.StartsWith("TVA")
                ' A TVA code containing "ELAB", "TMA" or "TMB" gets "<2.4.0TVA-Lab" as its
                ' original series; any other TVA code gets the "TAKE_ORIGINAL" marker. The later
                ' branches follow the same pattern.
                If sourceOrdercode.Contains("ELAB") OrElse sourceOrdercode.Contains("TMA") OrElse sourceOrdercode.Contains("TMB") Then
                    origSerie = "<2.4.0TVA-Lab"
                Else
                    origSerie = "TAKE_ORIGINAL"
                End If
            Case sourceOrdercode.StartsWith("TVLK")
                If sourceOrdercode.Contains("ELAB") OrElse sourceOrdercode.Contains("TMA") OrElse sourceOrdercode.Contains("TMB") Then
                    origSerie = "<2.4.0TVLK-Lab"
                Else
                    origSerie = "TAKE_ORIGINAL"
                End If
            Case sourceOrdercode.StartsWith("VMLK")
                ' VMLK codes check "TM0" where the other prefixes check "TMA" and "TMB".
                If sourceOrdercode.Contains("ELAB") OrElse sourceOrdercode.Contains("TM0") Then
                    origSerie = "<2.4.0VMLK-Lab"
                Else
                    origSerie = "TAKE_ORIGINAL"
                End If
            Case sourceOrdercode.StartsWith("TVRK")
                If sourceOrdercode.Contains("ELAB") OrElse sourceOrdercode.Contains("TMA") OrElse sourceOrdercode.Contains("TMB") Then
                    origSerie = "<2.4.0TVRK-Lab"
                Else
                    origSerie = "TAKE_ORIGINAL"
                End If
            Case sourceOrdercode.StartsWith("TVR")
                If sourceOrdercode.Contains("ELAB") OrElse sourceOrdercode.Contains("TMA") OrElse sourceOrdercode.Contains("TMB") Then
                    origSerie = "<2.4.0TVR-Lab"
                Else
                    origSerie = "TAKE_ORIGINAL"
                End If
            Case sourceOrdercode.StartsWith("TVJ")
                If sourceOrdercode.Contains("ELAB") OrElse sourceOrdercode.Contains("TMA") OrElse sourceOrdercode.Contains("TMB") Then
                    origSerie = "<2.4.0TVJ-Lab"
                Else
                    origSerie = "TAKE_ORIGINAL"
                End If
            Case sourceOrdercode.StartsWith("TVT")
                If sourceOrdercode.Contains("ELAB") OrElse sourceOrdercode.Contains("TMA") OrElse sourceOrdercode.Contains("TMB") Then
                    origSerie = "<2.4.0TVT-Lab"
                Else
                    origSerie = "TAKE_ORIGINAL"
                End If
            Case sourceOrdercode.StartsWith("TVZ")
                If sourceOrdercode.Contains("ELAB") OrElse sourceOrdercode.Contains("TMA") OrElse sourceOrdercode.Contains("TMB") Then
                    origSerie = "<2.4.0TVZ-Lab"
                Else
                    origSerie = "TAKE_ORIGINAL"
                End If
            Case Else
                ' An unknown prefix is not an error here: it also receives "TAKE_ORIGINAL", and
                ' success is never set to False, so the method returns True whenever it completes.
                origSerie = "TAKE_ORIGINAL"
        End Select
        Return success
    End Function

    Public Function TryGetSerieNameBySerie(orderCode As String, ByRef targetSerie As String) As Boolean Implements Core.Services.IConverterHelper.TryGetSerieNameBySerie
        Dim success As Boolean = True
        Dim soucherItem As Boolean = True
        ' This uses the same first-match ordering as above. Here only "ELAB" decides, so a code
        ' with "TMA" but no "ELAB" can map to a Lab original series yet get no Lab target name.
        Select Case soucherItem
            Case orderCode.StartsWith("TVA")
                ' When a known prefix lacks "ELAB", targetSerie is not assigned and keeps whatever
                ' value the caller passed, while success stays True.
                If orderCode.Contains("ELAB") Then
                    targetSerie = "TVA-Lab"
                End If
            Case orderCode.StartsWith("TVLK")
                If orderCode.Contains("ELAB") Then
                    targetSerie = "TVLK-Lab"
                End If
            Case orderCode.StartsWith("VMLK")
                If orderCode.Contains("ELAB") Then
                    targetSerie = "VMLK-Lab"
                End If
            Case orderCode.StartsWith("TVRK")
                If orderCode.Contains("ELAB") Then
                    targetSerie = "TVRK-Lab"
                End If
            Case orderCode.StartsWith("TVR")
                If orderCode.Contains("ELAB") Then
                    targetSerie = "TVR-Lab"
                End If
            Case orderCode.StartsWith("TVJ")
                If orderCode.Contains("ELAB") Then
                    targetSerie = "TVJ-Lab"
                End If
            Case orderCode.StartsWith("TVT")
                If orderCode.Contains("ELAB") Then
                    targetSerie = "TVT-Lab"
                End If
            Case orderCode.StartsWith("TVZ")
                If orderCode.Contains("ELAB") Then
                    targetSerie = "TVZ-Lab"
                End If
            Case Else
                ' Only an unknown prefix reports False, and it sets targetSerie to an empty
                ' string.
                success = False
                targetSerie = String.Empty
        End Select
        Return success
    End Function

    Public Function GetSerieName(sourceOrdercode As Core.Model.IOC.IOrderCode) As String Implements Core.Services.IConverterHelper.GetSerieName
        ' Takes the series alias straight from the order code object; no prefix mapping is applied
        ' here.
        Return sourceOrdercode.SerieAlias
    End Function

    Public Function GetSerieDueToMarketArea(origSerie As String) As String Implements Core.Services.IConverterHelper.GetSerieDueToMarketArea
        Throw New NotImplementedException()
    End Function
End Class
