''' <summary>
''' Public entry of the coil calculation library: each call is handed to the one DLLService
''' instance, which holds the engine's container and state.
''' </summary>
Public Class DllMain

    Public Enum EC6Languages
        FRENCH
    End Enum

    Public Enum EC6FluidTypes
        ectFluid_refrigerant
    End Enum

    Public Class TDesignParams
    End Class

    Public ReadOnly Property InitializationDone As Boolean
        Get
            Return DLLService.Instance.InitializationDone
        End Get
    End Property

    Public Function Init(sPath As String, sDatabasePath As String, iLng As EC6Languages) As Integer
        Return DLLService.Instance.Init(sPath, sDatabasePath, iLng)
    End Function

    Public Function ActivateForDesktop(sFilePathNameExt As String, ByRef message As String) As Boolean
        Return DLLService.Instance.ActivateForDesktop(sFilePathNameExt, message)
    End Function

    Public Function DllRelease() As Integer
        Return DLLService.Instance.DllRelease()
    End Function

    Public Function CalculateFromArray(inputArray As String(), ByRef sOutputArray As String()) As Integer
        Return DLLService.Instance.CalculateFromArray(inputArray, sOutputArray)
    End Function

End Class
