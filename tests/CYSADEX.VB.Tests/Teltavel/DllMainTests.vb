' Checks that after desktop activation is refused with a message, Init returns -7, the engine
' stays uninitialised, and CalculateFromArray returns 0 without setting its output.
Imports Teltavel.C8DllNet.Public
Imports Xunit

Namespace Teltavel

    Public Class DllMainTests

        <Fact>
        Public Sub InitStopsAtTheActivationCheckAndLeavesTheEngineUnused()
            Dim main As New DllMain()
            Dim message As String = ""
            Dim output As String() = Nothing

            Assert.False(main.ActivateForDesktop("CYSADEX.Application.exe", message))
            Assert.NotEmpty(message)
            Assert.Equal(-7, main.Init(IO.Path.GetTempPath(), "", DllMain.EC6Languages.FRENCH))
            Assert.False(main.InitializationDone)
            ' New String(40) {} is an array of 41 entries, all Nothing.
            Assert.Equal(0, main.CalculateFromArray(New String(40) {}, output))
            Assert.Null(output)
        End Sub

    End Class

End Namespace
