' Empty data-contract class with no members to serialize.
Imports System.Runtime.Serialization

<DataContract>
Public Class XCubeAcousticResultData


End Class
