Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Forms

''' <summary>
''' Describes the minimal requirement for a Layout Component
''' </summary>
Friend Interface ILayoutComponent

#Region "Properties"
    ''' <summary>
    ''' The desired Height of the parent Group. Usually this is determined by the preferred height of all components and the free space in the parent.
    ''' </summary>
    ReadOnly Property PreferredParentHeight As Integer
#End Region

#Region "Methods"
    ''' <summary>
    ''' Event Handlers must be added in InitGui()
    ''' </summary>
    ''' <remarks>Would be neat to execute automatically in the XCasted LayoutControl, but this must be done by the sender</remarks>
    Sub InitGui()
#End Region
End Interface
