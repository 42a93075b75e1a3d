''' <summary>
''' This converter handles air-transfer FK-EU order codes. The base constructor registers
''' FireDampersConverterHelperNew, which this constructor clears so that only the air-transfer
''' helper is consulted. RemoveSerieNameFromOC strips the first matching "serie name +
''' pre-character" prefix. If no helper's prefix matches, the code is returned unchanged.
''' </summary>
Public Class FireDampersAirTransferConverter : Inherits FireDampersConverterNew

    Public Sub New()
        MyBase.New

        Me.ConverterHelpers.Clear()
        Me.ConverterHelpers.Add(New FireDampersAirTransferConverterHelper())

    End Sub

    Protected Overrides Function RemoveSerieNameFromOC(sourceOrdercode As String, origOC As CYSADEX.Core.Model.IOC.IOrderCode) As String
        Dim origPrecharacter = origOC.GetPart("01").GetOption("01").PreCharacter
        Dim sourceSerieName = String.Empty
        For Each helper In Me.ConverterHelpers
            sourceSerieName = helper.GetSerieName(origOC)
            If sourceOrdercode.StartsWith(sourceSerieName + origPrecharacter) Then
                sourceOrdercode = sourceOrdercode.Substring((sourceSerieName + origPrecharacter).Length)
                Exit For
            End If
        Next

        Return sourceOrdercode
    End Function
End Class
