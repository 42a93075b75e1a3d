Imports CYSADEX.Productgroup.Silencers.Data
Imports Tools.Interchange.OrderCode
Imports Xunit

Namespace Silencers

    ''' <summary>
    ''' Silencer order codes: the parts read from the code, and the split into priced parts.
    ''' </summary>
    Public Class SilencersOrderCodeTests

        <Fact>
        Public Sub SplitUnitWithoutCasingIsPricedPerSplitterWithMountingMaterial()
            Dim oc As New SilencersOrderCode("MKA200-100-6-F/2600x2000x1800")
            Dim parts As New Dictionary(Of IOrdercodeBase, Integer)
            Dim accessories As Dictionary(Of String, Integer) = Nothing

            Assert.True(oc.TryGetSplitOrdercodes(parts, accessories))

            ' Height 2000 and length 1800 split the unit into 2 x 2 parts of 1000 x 900, each
            ' carrying the 6 splitters.
            Dim priced = Assert.Single(parts)
            Assert.Equal("MKA200-0-6-F/0x1000x900", priced.Key.ToString())
            Assert.Equal(24, priced.Value)
            Assert.Equal(24, accessories("E320GX4"))
            Assert.Equal(48, accessories("E316DE2"))
        End Sub

        <Fact>
        Public Sub UnitWithCasingIsOnePart()
            Dim oc As New SilencersOrderCode("MSA200-100-4-PL/1200x600x1500")
            Dim parts As New Dictionary(Of IOrdercodeBase, Integer)

            Assert.True(oc.TryGetSplitOrdercodes(parts))

            Assert.Equal(1, Assert.Single(parts).Value)
            Assert.Equal({"200", "100", "4"}, {oc.SplitterThickness, oc.SlotWidth, oc.SplitterAmount})
            Assert.Equal({1200.0, 600.0, 1500.0}, {oc.Width, oc.Height, oc.Length})
        End Sub

        <Fact>
        Public Sub QueryReadsPositionLettersAndNegation()
            Dim oc As New SilencersOrderCode("MSA200-100-4-PL/1200x600x1500")

            Assert.True(oc.Query("PL"))
            Assert.False(oc.Query("W"))
            Assert.True(oc.Query("!W"))
            Assert.False(oc.Query("XSA300"))
        End Sub

        ''' <summary>
        ''' The series part as the option dialog reads it (thickness, slot width, splitters, letters,
        ''' then width, height and length) and writes it back with position 0 left empty.
        ''' </summary>
        <Fact>
        Public Sub OptionDialog_ReadsAndWritesTheSeriesPartWithTheDimensions()
            Dim oc As New SilencersOrderCode("MSA200-100-4-PL/1200x600x1500")
            Assert.Equal({"MSA", "200", "100", "4", "P", "L", "1200", "600", "1500"}, oc.PartOptions(Tools.Interchange.eOrderCodePart.Serie))

            oc.PartOptions(Tools.Interchange.eOrderCodePart.Serie) = {"", "100", "200", "4", "P", "F", "1200", "900", "1000"}

            Assert.Equal("MSA100-200-4-PF/1200x900x1000", oc.ToString())
        End Sub

    End Class

End Namespace
