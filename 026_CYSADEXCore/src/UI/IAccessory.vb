Imports CYSADEX.Core.Model.Positions
Namespace UI

''' <summary>
''' An entry inside an IAccessoryGroup.
''' </summary>
Public Interface IAccessory


    ''' <summary>
    ''' Id is a Guid, while Index is an Integer position.
    ''' </summary>
    ReadOnly Property Id As Guid

    ReadOnly Property Group As IAccessoryGroup

    ''' <summary>
    ''' Read-only here. Selection is changed through the group's SelectedIndex or SelectOrdercode.
    ''' </summary>
    ReadOnly Property Selected As Boolean

    ReadOnly Property Index As Integer

    ''' <summary>
    ''' UI_RESOURCE is 0 and is also the default info type of IAccessoryData.AddAccessory.
    ''' </summary>
    Enum InfoType
        UI_RESOURCE
        SPECIFICATION_TEXT_INFO
        Technical = SPECIFICATION_TEXT_INFO
        OnlyTextifSelectedProductData = UI_RESOURCE
        ProductDataSpecificationText = SPECIFICATION_TEXT_INFO
        PlainText = UI_RESOURCE
        None = UI_RESOURCE
        Unassigned = UI_RESOURCE
        [Variant] = UI_RESOURCE
        Database = UI_RESOURCE
        OrderCode = SPECIFICATION_TEXT_INFO
    End Enum
    ReadOnly Property Info As InfoType

    ''' <summary>
    '''  Name of the Accessory
    ''' </summary>
    ''' <remarks>this is not identical with the variant property!</remarks>
    Property Name As String


    ''' <summary>
    ''' The corresponding Ordercode for this accessory
    ''' </summary>
    Property Ordercode As ICode

    ''' <summary>
    ''' Specified whether this accessory can be selected or not. This property should be used for mark accessories as
    ''' not selectable. Setter throws an exception if the accessory has already been selected.
    ''' </summary>
    ''' <exception cref="CYSADEX.Core.Exceptions.OCException">AccessoryAlreadySelectedException</exception>
    Property IsValidSelection() As Boolean
    ''' <summary>
    ''' Defines a default text, which can be used in Specifications, reports, etc.
    ''' </summary>
    Property DefaultText() As String

    ''' <summary>
    ''' Anzahl des Zubehörs
    ''' </summary>
    Property QuantityFactor As Integer

    ''' <summary>
    ''' Per tool defined object dependend on the tool specification
    ''' </summary>
    Property Definition As Object

End Interface
End Namespace
