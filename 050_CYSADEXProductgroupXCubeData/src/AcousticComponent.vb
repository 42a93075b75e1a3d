''' <summary>
''' Holds two band spectra and two areas; GetSkSurface returns 10·log10(Surface/TransversalSection),
''' so 20 over 2 gives 10.
''' </summary>
Public Class AcousticComponent
    Public Property De As New AcousticsFrequencies
    Public Property Lw As New AcousticsFrequencies
    Public Property TransversalSection As Double
    Public Property Surface As Double
    Public Function GetSkSurface() As Double
        Return 10 * Math.Log10(Surface / TransversalSection)
    End Function
End Class
