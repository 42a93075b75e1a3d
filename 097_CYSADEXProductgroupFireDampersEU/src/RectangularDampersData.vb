' Serves as the shared base for rectangular EU dampers. Width, height and depth come from part 03
' options 01, 02 and 03 of the current order code, and the selectable widths and heights come from
' their signature lists. Every diameter-based member throws NotSupportedException, so callers must
' use the width-and-height overloads.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Model.IOC

<Serializable()>
<DataContract()>
Public MustInherit Class RectangularDampersData
    Inherits DampersEUData

    Public Sub New(ByVal oc As IOrderCode, ByVal settingsSet As SettingsDataSet)
        MyBase.New(oc, settingsSet)
    End Sub

    Public Overrides Function GetHeight() As Integer
        ' CType throws InvalidCastException when the presentation is not numeric, for example when
        ' it is empty.
        Return CType(NewOrdercode.GetPart("03").GetOption("02").CurrentPresentation, Integer)
    End Function

    Public Overrides Function GetWidth() As Integer
        Return CType(NewOrdercode.GetPart("03").GetOption("01").CurrentPresentation, Integer)
    End Function

    Public Overrides Function GetDepth() As Integer
        Return CType(NewOrdercode.GetPart("03").GetOption("03").CurrentPresentation, Integer)
    End Function

    Public Overrides Function GetDiameter() As Integer
        Throw New NotSupportedException("Rectangular firedampers do not have diameter! Use width/height instead!")
    End Function

    Public Overrides Function GetWidths() As IEnumerable(Of Integer)
        Dim signatures As ISignatureSet = NewOrdercode.GetPart("03").GetOption("01").GetSignatures()
        ' Signatures keyed DYNAMIC are dropped, leaving only the fixed sizes, and the result is
        ' materialised into a list.
        Return signatures.Where(Function(signature) signature.SignaturKey <> "DYNAMIC").Select(Function(signature) signature.GetValue(Of Integer)()).ToList()
    End Function

    Public Overrides Function GetHeights() As IEnumerable(Of Integer)
        Dim signatures As ISignatureSet = NewOrdercode.GetPart("03").GetOption("02").GetSignatures()
        Return signatures.Where(Function(signature) signature.SignaturKey <> "DYNAMIC").Select(Function(signature) signature.GetValue(Of Integer)()).ToList()
    End Function

    Public Overrides Function GetDiameters() As IEnumerable(Of Integer)
        Throw New NotSupportedException("Rectangular firedampers do not have diameters! Use widths/heights instead!")
    End Function

    Public Overrides Function GetSlicePlane() As Double
        ' Width times height divided by 1000, as a Double: 800 x 400 gives 320.0.
        Return (GetWidth * GetHeight) / 1000
    End Function

    Public Overrides Function IsLipSealRegion(diameter As Integer) As Boolean
        Throw New NotSupportedException("Rectangular firedampers do not have diameter! Use width and height overload instead!")
    End Function

    Public Overrides Function HasLipSealAtSize(diameter As Integer) As Boolean
        Throw New NotSupportedException("Rectangular firedampers do not have diameter! Use width and height overload instead!")
    End Function

    Public Overrides Function IsInvalidSize(diameter As Integer) As Boolean
        Throw New NotSupportedException("Rectangular firedampers do not have diameter! Use width and height overload instead!")
    End Function

    Public Overrides Function HasCoverGrille() As Boolean
        ' Signature keys AA, 0A and A0 of part 05 option 01 mean a cover grille; any other key
        ' means none.
        Select Case NewOrdercode.GetPart("05").GetOption("01").CurrentSignature.SignaturKey
            Case "AA", "0A", "A0"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Overrides Function KindOfCoverGrille() As KindOfCoverGrille
        ' The kind comes from CoverGrilleInstallationEnd whether or not HasCoverGrille is True.
        Return CoverGrilleInstallationEnd
    End Function

    Public Overrides Function HasConnectingSubframe() As Boolean
        Return False
    End Function
End Class
