''' <summary>
''' The parameter group of an exported attribute: the Revit groups identity data, data and text.
''' </summary>
Public Enum EGroup
    [DEFAULT] = CYSADEX.Application.Service.v1.Autodesk.Revit.DB.BuiltInParameterGroup.PG_IDENTITY_DATA
    Parameters = CYSADEX.Application.Service.v1.Autodesk.Revit.DB.BuiltInParameterGroup.PG_DATA
    TextsCysadex = CYSADEX.Application.Service.v1.Autodesk.Revit.DB.BuiltInParameterGroup.PG_TEXT
End Enum

''' <summary>
''' The parameter type of an exported attribute: a length, or none.
''' </summary>
Public Enum ETypeRevit
    None = 0
    Length = 115
End Enum
