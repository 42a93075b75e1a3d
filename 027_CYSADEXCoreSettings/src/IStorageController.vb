''' <summary>
''' Named storage: load (optionally cached), raw read, save reporting success, full reset.
''' </summary>
Public Interface IStorageController
    Function Load(ByVal storageName As String, Optional ByVal useCache As Boolean = True) As Object
    Function GetRawData(ByVal storageName As String) As Object
    Function Save(ByVal storageName As String, ByVal storageItem As Object) As Boolean
    Sub ResetAll()
End Interface
