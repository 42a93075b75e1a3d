Imports CYSADEX.Core.Model.Projects
Namespace Model.Positions
''' <summary>
''' Product data that stands for several project positions at once and maps them onto the project
''' when it is synchronized.
''' </summary>
Public Interface IProductConglomeration
    Function SynchronizeWithProject(ByVal productData As AbstractItem) As IData
End Interface
End Namespace
