' Holds a place as two plain, unvalidated strings: PLZ and Locality.
Imports CYSADEX.Core.Forms

Public Class Location 
    Public Property PLZ As String
    Public Property Locality As String
End Class
