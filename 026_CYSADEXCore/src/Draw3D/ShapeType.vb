' Lists the kinds of 3D shape: line, plane and dimensioning.
Imports CYSADEX.Core.Model.Data
Imports CYSADEX.Core.SpreadSheet

Namespace Draw3D

Public Enum ShapeType
    Line
    Plane
    Dimensioning
End Enum

End Namespace
