' Declares delegate shapes and a formatter contract that adapts option selection and signature
' presentation, with a system of units.
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.CYSADEXGlobalization

Namespace Model.IOC
''' <summary>
''' Same parameters as IOCFormatter.AdaptPresentation, but with the concrete Signature type where
''' the interface uses ISignature.
''' </summary>
Public Delegate Sub AdaptPresentationDelegate(ByVal sig As Signature, ByVal presentation As String, ByVal wert As String)

''' <summary>
''' Shape of SegmentView.AdaptSelection, bound to IOCFormatter.AdaptSelection.
''' </summary>
Public Delegate Sub AdaptSelectionDelegate(ByVal opt As OrderCodeOption)

Public Interface IOCFormatter

    Sub AdaptSelection(ByVal opt As IOrderCodeOption)

    Sub AdaptPresentation(ByVal sig As ISignature, ByVal presentation As String, ByVal wert As String)
    Property SystemOfUnits() As CYSADEXSystemOfUnits

End Interface
End Namespace
