' Supplies the circular variant of the EU damper data: every size question is answered through the
' diameter read from part "03" of the order code. Width, height, their list versions and the
' width/height overloads throw NotSupportedException, so callers must take the diameter path.
' Cover grille, installation block and the weight-relevant attachment are derived from signatures
' of parts "05" and "04" and from the attachment code. The class is abstract, so concrete circular
' types build on these answers. GetProductSpecification assembles a text block from
' ProductDataText, a manufacturer line, a type line and order remark lines.
Imports System.Runtime.Serialization
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC

<Serializable(), DataContract()>
Public MustInherit Class CircularFireDampersData
    Inherits DampersEUData

    ''' <summary>
    ''' Creates a new instance.
    ''' </summary>
    ''' <param name="oc">IOrderCode assigned to this instance.</param>
    ''' <param name="settings">Settings for allowed values to be used within this instance.</param>
    Public Sub New(oc As IOrderCode, settings As SettingsDataSet)
        MyBase.New(oc, settings)
    End Sub

    ''' <summary>
    ''' Circular types report no lip seal at all, which agrees with the diameter overloads of
    ''' IsLipSealRegion and HasLipSealAtSize below; those also return False.
    ''' </summary>
    Public Overrides ReadOnly Property HasLipSeal As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Width and height have no meaning for a round section, so this throws instead of returning 0;
    ''' a wrong caller fails at once rather than computing with a meaningless size.
    ''' </summary>
    Public Overrides Function GetWidth() As Integer
        Throw New NotSupportedException("Circular firedampers do not have width! Use diameter instead!")
    End Function

    Public Overrides Function GetHeight() As Integer
        Throw New NotSupportedException("Circular firedampers do not have height! Use diameter instead!")
    End Function

    Public Overrides Function GetDepth() As Integer
        Throw New NotSupportedException("Circular firedampers: Not implemented yet.")
    End Function

    Public Overrides Function GetDiameter() As Integer
        ' CInt converts the presentation text of option "01"; a presentation that is not numeric
        ' raises InvalidCastException.
        Return CInt(NewOrdercode.GetPart("03").GetOption("01").CurrentPresentation)
    End Function

    Public Overrides Function HasCoverGrille() As Boolean
        ' Matches on the signature key, not the presentation; only the keys "AA", "0A" and "A0"
        ' count as having a cover grille.
        Select Case NewOrdercode.GetPart("05").GetOption("01").CurrentSignature.SignaturKey
            Case "AA", "0A", "A0"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Overrides Function KindOfCoverGrille() As KindOfCoverGrille
        Return CoverGrilleInstallationEnd
    End Function


    Public Overrides Function GetWidths() As IEnumerable(Of Integer)
        Throw New NotSupportedException("Circular firedampers do not have widths! Use diameters instead!")
    End Function

    Public Overrides Function GetHeights() As IEnumerable(Of Integer)
        Throw New NotSupportedException("Circular firedampers do not have heights! Use diameters instead!")
    End Function

    Public Overrides Function GetDiameters() As IEnumerable(Of Integer)
        ' The signature keyed "DYNAMIC" is skipped so only fixed diameters are listed. Each
        ' remaining signature is read as an Integer, and ToList materialises the result so later
        ' enumeration does not query the order code again.
        Dim items As IEnumerable(Of ISignature) = NewOrdercode.GetPart("03").GetOption("01").GetSignatures

        Return (From itm As ISignature In items Where itm.SignaturKey <> "DYNAMIC" Select itm.GetValue(Of Integer)()).ToList
    End Function


    Public Overrides Function GetSlicePlane() As Double
        ' Squares the diameter and scales it by pi/4000; a diameter of 200 gives 40000 * pi / 4000
        ' = 10 * pi, about 31.42.
        Return Math.Pow(Me.GetDiameter(), 2) * Math.PI / 4000
    End Function

    Public Overrides ReadOnly Property InstallationBlock As InstallationBlock
        Get
            Dim res As InstallationBlock
            ' The value string of part "04" is parsed as an enum name or number; when it matches
            ' no InstallationBlock member, TryParse fails and None is returned.
            If [Enum].TryParse(NewOrdercode.GetPart("04").GetOption("01").CurrentSignature.GetValue(Of String), res) Then
                Return res
            End If
            Return InstallationBlock.None
        End Get
    End Property

    ''' <summary>
    ''' Relevant is only the type with horizontal plain seal
    ''' For all other types the attachment is documented in Murprofil
    ''' </summary>
    ''' <remarks>Z46.. Z43.. 43-46</remarks>
    ''' <returns>Relevance of the ordercode</returns>
    Public Overrides Function IsWeightRelevantAttachment() As Boolean
        ' Exact, case-sensitive membership test of GetAttachment against the six listed codes; any
        ' other attachment, including an empty one, yields False.
        Return {"Z43", "Z45", "ZEX1", "ZEX2", "ZEX3", "ZEX4"}.Contains(GetAttachment)
    End Function

    Public Overrides Function IsLipSealRegion(diameter As Integer) As Boolean
        Return False
    End Function

    Public Overrides Function IsLipSealRegion(width As Integer, height As Integer) As Boolean
        Throw New NotSupportedException("Circular firedampers do not have width and height! Use diameter overload instead!")
    End Function

    Public Overrides Function HasLipSealAtSize(diameter As Integer) As Boolean
        Return False
    End Function

    Public Overrides Function HasLipSealAtSize(width As Integer, height As Integer) As Boolean
        Throw New NotSupportedException("Circular firedampers do not have width and height! Use diameter overload instead!")
    End Function

    Public Overrides Function IsInvalidSize(width As Integer, height As Integer) As Boolean
        Throw New NotSupportedException("Circular firedampers do not have width and height! Use diameter overload instead!")
    End Function

    ''' <summary>
    ''' Every diameter is accepted here, while the width and height overload throws instead.
    ''' </summary>
    Public Overrides Function IsInvalidSize(diameter As Integer) As Boolean
        Return False
    End Function

    Public Overrides Function GetProductSpecification(ByVal columnFormat As String, ByVal leadingSpace As String) As String
        Const ManufacturerTROXSE As String = "FENTARIO SE"
        Dim CTS = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        Dim erg As String = String.Empty
        ' Product data is rendered with a tab as its leading space regardless of the leadingSpace
        ' argument, which is used only for the remark lines below.
        Dim productDataText As String = Me.ProductDataText(columnFormat, Chr(9))
        ' The header and the product block are written only when the product text has some
        ' non-whitespace content.
        If Not String.IsNullOrEmpty(productDataText.Trim) Then
            erg &= CTS.Translate("PRODUCT DATA:") & Chr(13) & Chr(10)
            erg &= productDataText & Chr(13) & Chr(10)
        End If

        erg &= String.Format(columnFormat, CTS.Translate("Manufacturer")) & ": " & Chr(9) & ManufacturerTROXSE & Chr(13) & Chr(10)
        ' The type line shows the long form of the order code for its product type.
        erg &= String.Format(columnFormat, CTS.Translate("Type")) & ": " & Chr(9) & OrderCode.ToString(Tools.Interchange.eFormatOptions.LongVersion, True, OrderCode.ProductType) & Chr(13) & Chr(10)

        Dim infoDict As Dictionary(Of String, String)
        infoDict = OrderCode.ExtendedInfos

        ' Remarks appear only when ExtendedInfos is non-null and non-empty. The first entry
        ' carries the translated "Order remarks" label, and each following entry gets a blank
        ' label column so its text lines up beneath the first.
        If infoDict IsNot Nothing AndAlso infoDict.Count > 0 Then
            Dim z As Integer = 0
            For Each x As KeyValuePair(Of String, String) In infoDict
                If z = 0 Then
                    ' Trim drops trailing whitespace, so an entry with an empty value does not end
                    ' in the separating space.
                    erg &= String.Format(columnFormat, CTS.Translate("Order remarks")) & (": " & leadingSpace & CTS.Translate(x.Key) & Chr(32) & x.Value).Trim & Chr(13) & Chr(10)
                Else
                    erg &= String.Format(columnFormat, " ") & (": " & leadingSpace & CTS.Translate(x.Key) & Chr(32) & x.Value).Trim & Chr(13) & Chr(10)
                End If
                z += 1
            Next
        End If


        CTS = Nothing

        Return erg
    End Function


End Class
