' Returns a contrasting colour and keeps alpha. Plain channel inversion barely changes mid-bright
' near-grey colours, so those are shifted by 128 instead. For example (128,128,128) becomes
' (0,0,0) rather than (127,127,127).
Imports System.Drawing
Imports System.Runtime.CompilerServices
Imports CYSADEX.Core.Extensions.GenericExtensions

<HideModuleName>
Public Module ColorExtensions
    <Extension()>
    Public Function Invert(self As Color) As Color
        If self.GetBrightness.Between(0.35F, 0.65F) AndAlso self.GetSaturation < 0.1024 Then
            Return Color.FromArgb(self.A, (self.R + 128) Mod 256, (self.G + 128) Mod 256, (self.B + 128) Mod 256)
        Else
            Return Color.FromArgb(self.A, (255 - self.R) Mod 256, (255 - self.G) Mod 256, (255 - self.B) Mod 256)
        End If
    End Function
End Module
