' Links the project-settings grid to the option values stored in each product's order code. For
' each option there are two kinds of overload. One kind reads or writes a single ProductData
' through its OrdercodeAdapter. The other reads a combined value from, or pushes one value to,
' every child of a WizardItem through that child's original order code. All the actual encoding
' lives in CYSADEX.Core.ProjectSettingsHelper, and this module only finds the right order code and
' forwards the call. GetItems walks the project tree in sibling order and builds one
' ProjectSettingsListItem per product, and GetWizardItems flattens the tree to its wizard items.
' The project service is resolved from ServiceLocator on every call, so a locator must be
' configured before any wizard-level or tree method runs.
Imports System.Windows.Forms.VisualStyles
Imports CommonServiceLocator
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraGrid.Scrolling
Imports DevExpress.XtraGrid.Views.Base
Imports CYSADEX.Core.Controls
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Services
Imports CYSADEX.Extensions
Imports Tools.OrderCode

Public Module ProjectSettingsHelper
#Region "Cladding"
    ''' <summary>
    ''' Gives a value only when the product's order code is an OrdercodeAdapter, and then reads from
    ''' its NewOrdercode. Any other order code type gives Nothing. The fully qualified name sends
    ''' the call to the Core helper rather than back into this module's own GetCladding overloads.
    ''' </summary>
    Public Function GetCladding(ByVal pd As ProductData.ProductData) As CladdingOptions?
        Dim adapter As OrdercodeAdapter = TryCast(pd.OrderCode, OrdercodeAdapter)
        If adapter IsNot Nothing Then
            Return CYSADEX.Core.ProjectSettingsHelper.GetCladding(adapter.NewOrdercode)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes to the adapter's NewOrdercode. A product whose order code is not an OrdercodeAdapter
    ''' is left unchanged, and no error is raised.
    ''' </summary>
    Public Sub SetCladding(ByVal pd As ProductData.ProductData, ByVal newValue As CladdingOptions)
        Dim adapter As OrdercodeAdapter = TryCast(pd.OrderCode, OrdercodeAdapter)
        If adapter IsNot Nothing Then
            CYSADEX.Core.ProjectSettingsHelper.SetCladding(adapter.NewOrdercode, newValue)
        End If
    End Sub

    ''' <summary>
    ''' Combines the cladding of the wizard's product and product-sub children into one value. The
    ''' first child with an original order code seeds the result, and every later child must match
    ''' it. For example, children reading TrueValue and TrueValue give TrueValue, while TrueValue
    ''' followed by FalseValue gives NotSet. A wizard with no such child, or whose children all lack
    ''' an order code, gives Nothing.
    ''' </summary>
    Public Function GetCladding(ByVal wizard As WizardItem) As CladdingOptions?
        Dim projectService As CYSADEX.Core.Services.IProjectService = 
            ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)()

        Dim orderCodeCladding As CladdingOptions? = Nothing
        For Each projectItem In wizard.Items.Where(
                Function(a) a.TypeCode = AbstractItem.ItemType.ProductItem OrElse a.TypeCode = AbstractItem.ItemType.ProductSubItem
                )
            ' Uses the original order code behind the item's Code, not an adapter's NewOrdercode,
            ' so this path can differ from the single-product overloads above.
            Dim orderCode = projectService.GetDataById(Of CYSADEX.Core.Model.Positions.IProductData)(projectItem.Id) _
                .Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()

            ' Children without an original order code neither seed the result nor count as a
            ' mismatch.
            If orderCode Is Nothing Then Continue For
            
            If Not orderCodeCladding.HasValue Then
                orderCodeCladding = CYSADEX.Core.ProjectSettingsHelper.GetCladding(orderCode)
            Else
                ' The first disagreement ends the loop with NotSet, and the remaining children are
                ' never read.
                If orderCodeCladding <> CYSADEX.Core.ProjectSettingsHelper.GetCladding(orderCode) Then
                    Return CladdingOptions.NotSet
                End If
            End If
        Next
        Return orderCodeCladding
    End Function

    ''' <summary>
    ''' Writes the given cladding value onto the original order code of every wizard child. Unlike
    ''' the getter, it does not filter by item type, so each child's Id must be resolvable through
    ''' GetDataById. Children whose Code has no original order code are skipped.
    ''' </summary>
    Public Sub SetFlange(ByVal wizard As WizardItem, ByVal newValue As CladdingOptions)
        Dim projectService As CYSADEX.Core.Services.IProjectService = 
            ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)()

        For Each projectItem In wizard.Items
            Dim orderCode = projectService.GetDataById(Of CYSADEX.Core.Model.Positions.IProductData)(projectItem.Id) _
                .Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()

            If orderCode IsNot Nothing Then
                CYSADEX.Core.ProjectSettingsHelper.SetCladding(orderCode, newValue)
            End If
        Next
    End Sub
#End Region

#Region "Autozero"

    ''' <summary>
    ''' Autozero read for one product. It follows the same adapter rule as cladding: it returns
    ''' Nothing unless the order code is an OrdercodeAdapter.
    ''' </summary>
    Public Function GetAutozero(ByVal pd As ProductData.ProductData) As AutoZeroOptions?
        Dim adapter As OrdercodeAdapter = TryCast(pd.OrderCode, OrdercodeAdapter)
        If adapter IsNot Nothing Then
            Return CYSADEX.Core.ProjectSettingsHelper.GetAutozero(adapter.NewOrdercode)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The change goes to NewOrdercode only. Non-adapter order codes are ignored.
    ''' </summary>
    Public Sub SetAutozero(ByVal pd As ProductData.ProductData, ByVal newValue As AutoZeroOptions)
        Dim adapter As OrdercodeAdapter = TryCast(pd.OrderCode, OrdercodeAdapter)
        If adapter IsNot Nothing Then
            CYSADEX.Core.ProjectSettingsHelper.SetAutozero(adapter.NewOrdercode, newValue)
        End If
    End Sub

    ''' <summary>
    ''' Autozero across the wizard's product children. For example, three children reading
    ''' FalseValue, FalseValue and TrueValue return NotSet as soon as the third child is compared.
    ''' </summary>
    Public Function GetAutozero(ByVal wizard As WizardItem) As AutoZeroOptions?
        Dim projectService As CYSADEX.Core.Services.IProjectService =
            ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)()

        Dim orderCodeAutozero As AutoZeroOptions? = Nothing
        For Each projectItem In wizard.Items.Where(
                Function(a) a.TypeCode = AbstractItem.ItemType.ProductItem OrElse a.TypeCode = AbstractItem.ItemType.ProductSubItem
                )
            Dim orderCode = projectService.GetDataById(Of CYSADEX.Core.Model.Positions.IProductData)(projectItem.Id) _
                .Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()

            If orderCode Is Nothing Then Continue For

            If Not orderCodeAutozero.HasValue Then
                orderCodeAutozero = CYSADEX.Core.ProjectSettingsHelper.GetAutozero(orderCode)
            Else
                If orderCodeAutozero <> CYSADEX.Core.ProjectSettingsHelper.GetAutozero(orderCode) Then
                    Return AutoZeroOptions.NotSet
                End If
            End If
        Next
        Return orderCodeAutozero
    End Function

    ''' <summary>
    ''' Unlike the cladding, light switch, power supply, communication interface and flange setters,
    ''' this one goes through the single-product overload. It therefore writes to each child's
    ''' OrdercodeAdapter NewOrdercode instead of its original order code, and children that are not
    ''' adapter-backed stay unchanged.
    ''' </summary>
    Public Sub SetAutozero(ByVal wizard As WizardItem, ByVal newValue As AutoZeroOptions)
        Dim projectService As CYSADEX.Core.Services.IProjectService =
            ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)()

        For Each projectItem In wizard.Items
            SetAutozero(projectService.GetDataById(Of CYSADEX.Core.ProductData.ProductData)(projectItem.Id), newValue)
        Next
    End Sub
#End Region

#Region "LightSwitch"

    ''' <summary>
    ''' Light switch read for one product, taken from the adapter's NewOrdercode. It gives Nothing
    ''' for any other order code type.
    ''' </summary>
    Public Function GetLightSwitch(ByVal pd As ProductData.ProductData) As LightSwitchOptions?
        Dim adapter As OrdercodeAdapter = TryCast(pd.OrderCode, OrdercodeAdapter)
        If adapter IsNot Nothing Then
            Return CYSADEX.Core.ProjectSettingsHelper.GetLightSwitch(adapter.NewOrdercode)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Only adapter-backed products receive the new light switch value.
    ''' </summary>
    Public Sub SetLightSwitch(ByVal pd As ProductData.ProductData, ByVal newValue As LightSwitchOptions)
        Dim adapter As OrdercodeAdapter = TryCast(pd.OrderCode, OrdercodeAdapter)
        If adapter IsNot Nothing Then
            CYSADEX.Core.ProjectSettingsHelper.SetLightSwitch(adapter.NewOrdercode, newValue)
        End If
    End Sub

    ''' <summary>
    ''' Light switch across the product children, using the seed-then-compare rule. A single child
    ''' with an order code simply returns that child's value.
    ''' </summary>
    Public Function GetLightSwitch(ByVal wizard As WizardItem) As LightSwitchOptions?
        Dim projectService As CYSADEX.Core.Services.IProjectService =
            ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)()

        Dim orderCodeLightSwitch As LightSwitchOptions? = Nothing
        For Each projectItem In wizard.Items.Where(
                Function(a) a.TypeCode = AbstractItem.ItemType.ProductItem OrElse
                            a.TypeCode = AbstractItem.ItemType.ProductSubItem
                )
            Dim orderCode = projectService.GetDataById(Of CYSADEX.Core.Model.Positions.IProductData)(projectItem.Id) _
                .Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()

            If orderCode Is Nothing Then Continue For

            If Not orderCodeLightSwitch.HasValue Then
                orderCodeLightSwitch = CYSADEX.Core.ProjectSettingsHelper.GetLightSwitch(orderCode)
            Else
                If orderCodeLightSwitch <> CYSADEX.Core.ProjectSettingsHelper.GetLightSwitch(orderCode) Then
                    Return LightSwitchOptions.NotSet
                End If
            End If
        Next
        Return orderCodeLightSwitch
    End Function

    ''' <summary>
    ''' Pushes the light switch value onto every child's original order code. No type filter is
    ''' applied, and children lacking an original order code are skipped.
    ''' </summary>
    Public Sub SetLightSwitch(ByVal wizard As WizardItem, ByVal newValue As LightSwitchOptions)
        Dim projectService As CYSADEX.Core.Services.IProjectService =
            ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)()

        For Each projectItem In wizard.Items
            Dim orderCode As IOrderCode = projectService.GetDataById(
                Of CYSADEX.Core.Model.Positions.IProductData)(projectItem.Id) _
                .Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()

            If orderCode IsNot Nothing Then
                CYSADEX.Core.ProjectSettingsHelper.SetLightSwitch(orderCode, newValue)
            End If
        Next
    End Sub
#End Region

#Region "Powersupply"

    ''' <summary>
    ''' Power supply read for one product through its OrdercodeAdapter. It returns Nothing when the
    ''' order code is of another type.
    ''' </summary>
    Public Function GetPowerSupply(ByVal pd As ProductData.ProductData) As PowerSupplyOptions?
        Dim adapter As OrdercodeAdapter = TryCast(pd.OrderCode, OrdercodeAdapter)
        If adapter IsNot Nothing Then
            Return CYSADEX.Core.ProjectSettingsHelper.GetPowerSupply(adapter.NewOrdercode)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes power supply to NewOrdercode. Other order code types are left as they are.
    ''' </summary>
    Public Sub SetPowerSupply(ByVal pd As ProductData.ProductData, ByVal newValue As PowerSupplyOptions)
        Dim adapter As OrdercodeAdapter = TryCast(pd.OrderCode, OrdercodeAdapter)
        If adapter IsNot Nothing Then
            CYSADEX.Core.ProjectSettingsHelper.SetPowerSupply(adapter.NewOrdercode, newValue)
        End If
    End Sub

    ''' <summary>
    ''' Power supply across the product children. Mixed values collapse to NotSet, and no qualifying
    ''' child gives Nothing.
    ''' </summary>
    Public Function GetPowerSupply(ByVal wizard As WizardItem) As PowerSupplyOptions?
        Dim projectService As CYSADEX.Core.Services.IProjectService =
            ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)()

        Dim orderCodePowerSupply As PowerSupplyOptions? = Nothing
        For Each projectItem In wizard.Items.Where(
                Function(a) a.TypeCode = AbstractItem.ItemType.ProductItem OrElse a.TypeCode = AbstractItem.ItemType.ProductSubItem
                )
            Dim orderCode = projectService.GetDataById(Of CYSADEX.Core.Model.Positions.IProductData)(projectItem.Id) _
                .Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()

            If orderCode Is Nothing Then Continue For

            If Not orderCodePowerSupply.HasValue Then
                orderCodePowerSupply = CYSADEX.Core.ProjectSettingsHelper.GetPowerSupply(orderCode)
            Else
                If orderCodePowerSupply <> CYSADEX.Core.ProjectSettingsHelper.GetPowerSupply(orderCode) Then
                    Return PowerSupplyOptions.NotSet
                End If
            End If
        Next
        Return orderCodePowerSupply
    End Function

    ''' <summary>
    ''' Writes power supply onto each wizard child's original order code, skipping children that
    ''' have none.
    ''' </summary>
    Public Sub SetPowerSupply(ByVal wizard As WizardItem, ByVal newValue As PowerSupplyOptions)
        Dim projectService As CYSADEX.Core.Services.IProjectService =
            ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)()

        For Each projectItem In wizard.Items
            Dim orderCode As IOrderCode =
                projectService.GetDataById(Of CYSADEX.Core.Model.Positions.IProductData)(projectItem.Id) _
                .Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()

            If orderCode IsNot Nothing Then
                CYSADEX.Core.ProjectSettingsHelper.SetPowerSupply(orderCode, newValue)
            End If
        Next
    End Sub
#End Region

#Region "Communication interface"

    ''' <summary>
    ''' Communication interface read for one product via the adapter's NewOrdercode. It gives
    ''' Nothing otherwise.
    ''' </summary>
    Public Function GetCommunicationInterface(ByVal pd As ProductData.ProductData) _
        As CommunicationInterfaceOptions?

        Dim adapter As OrdercodeAdapter = TryCast(pd.OrderCode, OrdercodeAdapter)
        If adapter IsNot Nothing Then
            Return CYSADEX.Core.ProjectSettingsHelper.GetCommunicationInterface(adapter.NewOrdercode)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Forwards to the Core SetCommunicationinterface, which is spelled with a lowercase i, on the
    ''' adapter's NewOrdercode.
    ''' </summary>
    Public Sub SetCommunicationInterface(ByVal pd As ProductData.ProductData, ByVal newValue As CommunicationInterfaceOptions)
        Dim adapter As OrdercodeAdapter = TryCast(pd.OrderCode, OrdercodeAdapter)
        If adapter IsNot Nothing Then
            CYSADEX.Core.ProjectSettingsHelper.SetCommunicationinterface(adapter.NewOrdercode, newValue)
        End If
    End Sub

    ''' <summary>
    ''' Communication interface across the product children. The first child with an order code sets
    ''' the value that all others must equal.
    ''' </summary>
    Public Function GetCommunicationInterface(ByVal wizard As WizardItem) As CommunicationInterfaceOptions?
        Dim projectService As CYSADEX.Core.Services.IProjectService =
            ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)()

        Dim orderCodeCommunicationInterface As CommunicationInterfaceOptions? = Nothing
        For Each projectItem In wizard.Items.Where(
                Function(a) a.TypeCode = AbstractItem.ItemType.ProductItem OrElse a.TypeCode = AbstractItem.ItemType.ProductSubItem
                )
            Dim orderCode = projectService.GetDataById(Of CYSADEX.Core.Model.Positions.IProductData)(projectItem.Id) _
                .Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()

            If orderCode Is Nothing Then Continue For

            If Not orderCodeCommunicationInterface.HasValue Then
                orderCodeCommunicationInterface = CYSADEX.Core.ProjectSettingsHelper.GetCommunicationInterface(orderCode)
            Else
                If orderCodeCommunicationInterface <> CYSADEX.Core.ProjectSettingsHelper.GetCommunicationInterface(orderCode) Then
                    Return CommunicationInterfaceOptions.NotSet
                End If
            End If
        Next
        Return orderCodeCommunicationInterface
    End Function

    ''' <summary>
    ''' Sets the communication interface on every child's original order code, without the type
    ''' filter used by the getter.
    ''' </summary>
    Public Sub SetCommunicationInterface(ByVal wizard As WizardItem, ByVal newValue As CommunicationInterfaceOptions)
        Dim projectService As CYSADEX.Core.Services.IProjectService =
            ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)()

        For Each projectItem In wizard.Items
            Dim orderCode As IOrderCode =
                projectService.GetDataById(Of CYSADEX.Core.Model.Positions.IProductData)(projectItem.Id) _
                .Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()

            If orderCode IsNot Nothing Then
                CYSADEX.Core.ProjectSettingsHelper.SetCommunicationinterface(orderCode, newValue)
            End If
        Next
    End Sub
#End Region

#Region "Flange"

    ''' <summary>
    ''' Flange read for one product from the adapter's NewOrdercode. It returns Nothing if the order
    ''' code is not an OrdercodeAdapter.
    ''' </summary>
    Public Function GetFlange(ByVal pd As ProductData.ProductData) As FlangeOptions?
        Dim adapter As OrdercodeAdapter = TryCast(pd.OrderCode, OrdercodeAdapter)
        If adapter IsNot Nothing Then
            Return CYSADEX.Core.ProjectSettingsHelper.GetFlange(adapter.NewOrdercode)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' This FlangeOptions overload is the one the Flange column reaches. The two-argument wizard
    ''' overload at the end of the Cladding region takes CladdingOptions instead.
    ''' </summary>
    Public Sub SetFlange(ByVal pd As ProductData.ProductData, ByVal newValue As FlangeOptions)
        Dim adapter As OrdercodeAdapter = TryCast(pd.OrderCode, OrdercodeAdapter)
        If adapter IsNot Nothing Then
            CYSADEX.Core.ProjectSettingsHelper.SetFlange(adapter.NewOrdercode, newValue)
        End If
    End Sub

    ''' <summary>
    ''' Flange across the product children. For example, children reading NotSet and TrueValue
    ''' differ, so the result is NotSet.
    ''' </summary>
    Public Function GetFlange(ByVal wizard As WizardItem) As FlangeOptions?
        Dim projectService As CYSADEX.Core.Services.IProjectService =
            ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)()

        Dim orderCodeFlange As FlangeOptions? = Nothing
        For Each projectItem In wizard.Items.Where(
                Function(a) a.TypeCode = AbstractItem.ItemType.ProductItem OrElse a.TypeCode = AbstractItem.ItemType.ProductSubItem
                )
            Dim orderCode = projectService.GetDataById(Of CYSADEX.Core.Model.Positions.IProductData)(projectItem.Id) _
                .Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()

            If orderCode Is Nothing Then Continue For

            If Not orderCodeFlange.HasValue Then
                orderCodeFlange = CYSADEX.Core.ProjectSettingsHelper.GetFlange(orderCode)
            Else
                If orderCodeFlange <> CYSADEX.Core.ProjectSettingsHelper.GetFlange(orderCode) Then
                    Return FlangeOptions.NotSet
                End If
            End If
        Next
        Return orderCodeFlange
    End Function

    ''' <summary>
    ''' Writes flange onto every child's original order code, skipping children without one.
    ''' </summary>
    Public Sub SetFlange(ByVal wizard As WizardItem, ByVal newValue As FlangeOptions)
        Dim projectService As CYSADEX.Core.Services.IProjectService =
            ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)()

        For Each projectItem In wizard.Items
            Dim orderCode As IOrderCode = projectService.GetDataById(
                Of CYSADEX.Core.Model.Positions.IProductData)(projectItem.Id) _
                .Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()

            If orderCode IsNot Nothing Then
                CYSADEX.Core.ProjectSettingsHelper.SetFlange(orderCode, newValue)
            End If
        Next
    End Sub
#End Region

#Region "Accessoires"

    ''' <summary>
    ''' Accessories read for one product through the adapter. It gives Nothing for any other order
    ''' code type.
    ''' </summary>
    Public Function GetAccessoires(ByVal pd As ProductData.ProductData) As AccessoiresOptions?
        Dim adapter As OrdercodeAdapter = TryCast(pd.OrderCode, OrdercodeAdapter)
        If adapter IsNot Nothing Then
            Return CYSADEX.Core.ProjectSettingsHelper.GetAccessoires(adapter.NewOrdercode)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Accessories are written to NewOrdercode only.
    ''' </summary>
    Public Sub SetAccessoires(ByVal pd As ProductData.ProductData, ByVal newValue As AccessoiresOptions)
        Dim adapter As OrdercodeAdapter = TryCast(pd.OrderCode, OrdercodeAdapter)
        If adapter IsNot Nothing Then
            CYSADEX.Core.ProjectSettingsHelper.SetAccessoires(adapter.NewOrdercode, newValue)
        End If
    End Sub

    ''' <summary>
    ''' Accessories across the product children, using the same agreement rule as the other
    ''' aggregates.
    ''' </summary>
    Public Function GetAccessoires(ByVal wizard As WizardItem) As AccessoiresOptions?
        Dim projectService As CYSADEX.Core.Services.IProjectService =
            ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)()

        Dim orderCodeAccessoires As AccessoiresOptions? = Nothing
        For Each projectItem In wizard.Items.Where(
                Function(a) a.TypeCode = AbstractItem.ItemType.ProductItem OrElse a.TypeCode = AbstractItem.ItemType.ProductSubItem
                )
            Dim orderCode = projectService.GetDataById(Of CYSADEX.Core.Model.Positions.IProductData)(projectItem.Id) _
                .Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()

            If orderCode Is Nothing Then Continue For

            If Not orderCodeAccessoires.HasValue Then
                orderCodeAccessoires = CYSADEX.Core.ProjectSettingsHelper.GetAccessoires(orderCode)
            Else
                If orderCodeAccessoires <> CYSADEX.Core.ProjectSettingsHelper.GetAccessoires(orderCode) Then
                    Return AccessoiresOptions.NotSet
                End If
            End If
        Next
        Return orderCodeAccessoires
    End Function

    ''' <summary>
    ''' Like SetAutozero for wizards, this goes through the single-product overload, so only
    ''' adapter-backed children change and their NewOrdercode is the copy written.
    ''' </summary>
    Public Sub SetAccessoires(ByVal wizard As WizardItem, ByVal newValue As AccessoiresOptions)
        Dim projectService As CYSADEX.Core.Services.IProjectService =
            ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)()
        For Each projectItem In wizard.Items
            SetAccessoires(projectService.GetDataById(Of CYSADEX.Core.ProductData.ProductData)(projectItem.Id), newValue)
        Next
    End Sub
#End Region

#Region "Material"

    ''' <summary>
    ''' Material read for one product via the adapter's NewOrdercode. It returns Nothing otherwise.
    ''' </summary>
    Public Function GetMaterial(ByVal pd As ProductData.ProductData) As MaterialOptions?
        Dim adapter As OrdercodeAdapter = TryCast(pd.OrderCode, OrdercodeAdapter)
        If adapter IsNot Nothing Then
            Return CYSADEX.Core.ProjectSettingsHelper.GetMaterial(adapter.NewOrdercode)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Material is written to NewOrdercode only. Non-adapter products are untouched.
    ''' </summary>
    Public Sub SetMaterial(ByVal pd As ProductData.ProductData, ByVal newValue As MaterialOptions)
        Dim adapter As OrdercodeAdapter = TryCast(pd.OrderCode, OrdercodeAdapter)
        If adapter IsNot Nothing Then
            CYSADEX.Core.ProjectSettingsHelper.SetMaterial(adapter.NewOrdercode, newValue)
        End If
    End Sub

    ''' <summary>
    ''' Material across the product children. Children lacking an original order code are ignored
    ''' rather than treated as a mismatch.
    ''' </summary>
    Public Function GetMaterial(ByVal wizard As WizardItem) As MaterialOptions?
        Dim projectService As CYSADEX.Core.Services.IProjectService =
            ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)()

        Dim orderCodeMaterial As MaterialOptions? = Nothing
        For Each projectItem In wizard.Items.Where(
            Function(a) a.TypeCode = AbstractItem.ItemType.ProductItem OrElse
                        a.TypeCode = AbstractItem.ItemType.ProductSubItem
            )
            Dim orderCode = projectService.GetDataById(Of CYSADEX.Core.Model.Positions.IProductData)(projectItem.Id) _
                .Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()

            If orderCode Is Nothing Then Continue For

            If Not orderCodeMaterial.HasValue Then
                orderCodeMaterial = CYSADEX.Core.ProjectSettingsHelper.GetMaterial(orderCode)
            Else
                If orderCodeMaterial <> CYSADEX.Core.ProjectSettingsHelper.GetMaterial(orderCode) Then
                    Return MaterialOptions.NotSet
                End If
            End If
        Next
        Return orderCodeMaterial
    End Function

    ''' <summary>
    ''' Routes each child through the single-product SetMaterial, so the write lands on the
    ''' OrdercodeAdapter's NewOrdercode.
    ''' </summary>
    Public Sub SetMaterial(ByVal wizard As WizardItem, ByVal newValue As MaterialOptions)
        Dim projectService As CYSADEX.Core.Services.IProjectService =
            ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)()
        For Each projectItem In wizard.Items
            SetMaterial(projectService.GetDataById(Of CYSADEX.Core.ProductData.ProductData)(projectItem.Id), newValue)
        Next
    End Sub
#End Region

#Region "Actuator"

    ''' <summary>
    ''' Actuator read for one product through its adapter. It gives Nothing for other order code
    ''' types.
    ''' </summary>
    Public Function GetActuator(ByVal pd As ProductData.ProductData) As Actuator?
        Dim adapter As OrdercodeAdapter = TryCast(pd.OrderCode, OrdercodeAdapter)
        If adapter IsNot Nothing Then
            Return CYSADEX.Core.ProjectSettingsHelper.GetActuator(adapter.NewOrdercode)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes the actuator to the adapter's NewOrdercode.
    ''' </summary>
    Public Sub SetActuator(ByVal pd As ProductData.ProductData, ByVal newValue As Actuator)
        Dim adapter As OrdercodeAdapter = TryCast(pd.OrderCode, OrdercodeAdapter)
        If adapter IsNot Nothing Then
            CYSADEX.Core.ProjectSettingsHelper.SetActuator(adapter.NewOrdercode, newValue)
        End If
    End Sub

    ''' <summary>
    ''' Actuator across the product children. The first mismatch returns Actuator.NotSet.
    ''' </summary>
    Public Function GetActuator(ByVal wizard As WizardItem) As Actuator?
        Dim projectService As CYSADEX.Core.Services.IProjectService =
            ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)()

        Dim orderCodeActuator As Actuator? = Nothing
        For Each projectItem In wizard.Items.Where(
            Function(a) a.TypeCode = AbstractItem.ItemType.ProductItem OrElse a.TypeCode = AbstractItem.ItemType.ProductSubItem
            )
            Dim orderCode = projectService.GetDataById(Of CYSADEX.Core.Model.Positions.IProductData)(projectItem.Id) _
                .Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()

            If orderCode Is Nothing Then Continue For

            If Not orderCodeActuator.HasValue Then
                orderCodeActuator = CYSADEX.Core.ProjectSettingsHelper.GetActuator(orderCode)
            Else
                If orderCodeActuator <> CYSADEX.Core.ProjectSettingsHelper.GetActuator(orderCode) Then
                    Return Actuator.NotSet
                End If
            End If
        Next
        Return orderCodeActuator
    End Function

    ''' <summary>
    ''' Despite its name, this Sub writes the given actuator value onto each wizard child's original
    ''' order code. Callers reach it because it is a two-argument Sub, which sets it apart from the
    ''' one-argument GetActuator functions.
    ''' </summary>
    Public Sub GetActuator(ByVal wizard As WizardItem, ByVal newValue As Actuator)
        Dim projectService As CYSADEX.Core.Services.IProjectService =
            ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)()

        For Each projectItem In wizard.Items
            Dim orderCode As IOrderCode = projectService.GetDataById(
                Of CYSADEX.Core.Model.Positions.IProductData)(projectItem.Id) _
                .Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()

            If orderCode IsNot Nothing Then
                CYSADEX.Core.ProjectSettingsHelper.SetActuator(orderCode, newValue)
            End If
        Next
    End Sub
#End Region

    ''' <summary>
    ''' One row of the settings grid. Cladding, autozero, flange and light switch are stored as
    ''' Boolean? and exposed to the grid through enum-typed wrapper properties, while the other
    ''' options hold their enum values directly. As an IComparer, an instance can order rows by
    ''' SortIndex.
    ''' </summary>
    Public Class ProjectSettingsListItem
        Implements IComparer

        Public Property ID As Guid

        Public Property Modified As Boolean

        Public Property Name As String

        Public Property Cladding As Boolean?
        Public Property SortIndex As Integer

        ''' <summary>
        ''' The getter never yields Nothing: an unset Boolean? reads as NotSet.
        ''' </summary>
        Public Property CladdingEnum As CladdingOptions?
            Get
                If Cladding.HasValue Then
                    If Cladding Then
                        Return CladdingOptions.TrueValue
                    Else
                        Return CladdingOptions.FalseValue
                    End If
                Else
                    Return CladdingOptions.NotSet
                End If
            End Get
            Set
                Dim tmpEnum = Value
                ' TrueValue maps to True, FalseValue to False, and NotSet clears the value to
                ' Nothing. Assigning Nothing or any other member keeps the current value, because
                ' a Nothing comparison is treated as False by If. For example, GetItems assigning
                ' Nothing for a non-adapter product leaves Cladding unset, so CladdingEnum then
                ' reads NotSet.
                Cladding = If(tmpEnum = CladdingOptions.TrueValue,
                              True,
                              If(tmpEnum = CladdingOptions.FalseValue,
                                 New Boolean?(False),
                                 If(tmpEnum = CladdingOptions.NotSet,
                                    New Boolean?(),
                                    Cladding))
                              )
            End Set
        End Property

        Public Property Autozero As Boolean?

        ''' <summary>
        ''' Maps the stored autozero Boolean? to an enum: True gives TrueValue, False gives
        ''' FalseValue, and Nothing gives NotSet.
        ''' </summary>
        Public Property AutozeroEnum As AutoZeroOptions?
            Get
                If Autozero.HasValue Then
                    If Autozero Then
                        Return AutoZeroOptions.TrueValue
                    Else
                        Return AutoZeroOptions.FalseValue
                    End If
                Else
                    Return AutoZeroOptions.NotSet
                End If
            End Get
            Set
                Dim tmpEnum = Value
                ' After the value is set to NotSet, Autozero becomes Nothing and AutozeroEnum
                ' reads back NotSet. A value outside the three handled members leaves Autozero
                ' unchanged.
                Autozero = If(tmpEnum = AutoZeroOptions.TrueValue,
                              True,
                              If(tmpEnum = AutoZeroOptions.FalseValue,
                                 New Boolean?(False),
                                 If(tmpEnum = AutoZeroOptions.NotSet,
                                    New Boolean?(),
                                    Autozero))
                              )
            End Set
        End Property

        Public Property Flange As Boolean?

        ''' <summary>
        ''' Flange works the same way as cladding. The grid sees three states, while storage keeps
        ''' two plus Nothing.
        ''' </summary>
        Public Property FlangeEnum As FlangeOptions?
            Get
                If Flange.HasValue Then
                    If Flange Then
                        Return FlangeOptions.TrueValue
                    Else
                        Return FlangeOptions.FalseValue
                    End If
                Else
                    Return FlangeOptions.NotSet
                End If
            End Get
            Set
                Dim tmpEnum = Value
                ' Only the three named members change Flange. Any other value, including Nothing,
                ' keeps what was stored.
                Flange = If(tmpEnum = FlangeOptions.TrueValue,
                            True,
                            If(tmpEnum = FlangeOptions.FalseValue,
                               New Boolean?(False),
                               If(tmpEnum = FlangeOptions.NotSet,
                                  New Boolean?(),
                                  Flange))
                            )
            End Set
        End Property

        Public Property LightSwitch As Boolean?

        ''' <summary>
        ''' Light switch uses the same tri-state mapping over a Boolean?.
        ''' </summary>
        Public Property LightSwitchEnum As LightSwitchOptions?
            Get
                If LightSwitch.HasValue Then
                    If LightSwitch Then
                        Return LightSwitchOptions.TrueValue
                    Else
                        Return LightSwitchOptions.FalseValue
                    End If
                Else
                    Return LightSwitchOptions.NotSet
                End If
            End Get
            Set
                Dim tmpEnum = Value
                ' Assigning FalseValue stores False, not Nothing, so LightSwitchEnum later reads
                ' FalseValue rather than NotSet.
                LightSwitch = If(tmpEnum = LightSwitchOptions.TrueValue,
                                 True,
                                 If(tmpEnum = LightSwitchOptions.FalseValue,
                                    New Boolean?(False),
                                    If(tmpEnum = LightSwitchOptions.NotSet,
                                       New Boolean?(),
                                       LightSwitch))
                                 )
            End Set
        End Property

        Public Property Powersupply As PowerSupplyOptions?

        Public Property Material As MaterialOptions?

        Public Property CommunicationInterface As CommunicationInterfaceOptions?

        Public Property Accessoires As AccessoiresOptions?
        Public Property AccessoiresValue As Integer
            Get
                Return -1
            End Get
            Set(value As Integer)

            End Set
        End Property

        Public Property Actuator As Actuator?

        ''' <summary>
        ''' Orders rows by ascending SortIndex. For example, rows with SortIndex 3 and 5 compare as
        ''' 3 - 5 = -2, so the first row sorts before the second.
        ''' </summary>
        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer.Compare
            Dim lhs As ProjectSettingsListItem = DirectCast(a, ProjectSettingsListItem)
            Dim rhs As ProjectSettingsListItem = DirectCast(b, ProjectSettingsListItem)

            Return lhs.SortIndex - rhs.SortIndex
        End Function
    End Class

    ''' <summary>
    ''' Holds the position, size and visual-style state of a check box shown in a header. A new one
    ''' starts unchecked, and Index starts at 0 until it is assigned.
    ''' </summary>
    Public Class HeaderCheckBox
        Public Property Index As Integer
        Public Property Point As Point
        Public Property Size As Size
        Public Property State As CheckBoxState

        Public Sub New(ByVal p As Point, ByVal s As Size)
            Point = p
            State = System.Windows.Forms.VisualStyles.CheckBoxState.UncheckedNormal
            Size = s
        End Sub
    End Class

    ''' <summary>
    ''' <see cref="EventArgs" /> object for the value changed event.
    ''' </summary>
    Public Class ValueChangedEventArgs
        Inherits EventArgs

        Public Property Guid As Guid

        Public Property SelectedColumn As GlobalSettingsColumns

        Public Property Value As Object

        ''' <summary>
        ''' The pRoom argument is what ends up in the Guid property.
        ''' </summary>
        Public Sub New(
                ByVal pRoom As Guid, ByVal pSelectedColumn As GlobalSettingsColumns, ByVal pValue As Object)
            SelectedColumn = pSelectedColumn
            Guid = pRoom
            Value = pValue
        End Sub
    End Class

    Public Delegate Sub ValueChangedEventHandler(ByVal sender As Object, ByVal e As ValueChangedEventArgs)

    Public Enum ProjectSettingsViewMode
        Room
        Project
        Header
    End Enum

#Region "Initialize list items"

    ''' <summary>
    ''' Builds the row label as the title followed by the adapter's text in parentheses, with no
    ''' space between them. For example, title "Pump" and adapter text "X1" give "Pump(X1)". It
    ''' returns Nothing when the order code is not an OrdercodeAdapter.
    ''' </summary>
    Public Function Name(ByVal pd As ProductData.ProductData) As String
        Dim adapter As OrdercodeAdapter = TryCast(pd.OrderCode, OrdercodeAdapter)
        If adapter IsNot Nothing Then
            Return pd.Title + "(" + adapter.ToString + ")"
        End If
        Return Nothing
    End Function

    Public Function Name(ByVal pd As WizardItem) As String
        Return pd.Title
    End Function

    ''' <summary>
    ''' Puts the top-level items into sibling order, then collects the wizard items among them,
    ''' descending into classification groups.
    ''' </summary>
    Public Function GetWizardItems(ByVal productlist As ProjectItems) As List(Of WizardItem)
        Return GetWizardItems(GetSortedItems(productlist))
    End Function

    ''' <summary>
    ''' Rebuilds display order by following the sibling chain from the one item that has no
    ''' PreviousSibling. An empty list gives an empty result. First() throws when no item lacks a
    ''' PreviousSibling. Items that the chain does not reach from that head are left out. If there
    ''' are several heads, only the first one found is followed.
    ''' </summary>
    Private Function GetSortedItems(ByVal productlist As ProjectItems) As List(Of AbstractItem)
        Dim sortedList = New List(Of AbstractItem)
        If productlist.Count = 0 Then Return sortedList
        Dim curItem = productlist.Where(Function(item) item.PreviousSibling Is Nothing).First()
        sortedList.Add(curItem)
        While curItem.NextSibling IsNot Nothing
            curItem = curItem.NextSibling
            sortedList.Add(curItem)
        End While
        Return sortedList
    End Function

    ''' <summary>
    ''' Keeps wizard items, replaces each classification item with the wizard items found in its own
    ''' sorted children, and drops every other type. For example, [Wizard1, Group(Wizard2, Wizard3),
    ''' Product] gives [Wizard1, Wizard2, Wizard3]. The children of a wizard are not searched.
    ''' </summary>
    Private Function GetWizardItems(ByVal productlist As List(Of AbstractItem)) As List(Of WizardItem)
        Dim homezoneWizard As New List(Of WizardItem)
        For Each projectItem In productlist
            If projectItem.TypeCode = AbstractItem.ItemType.WizardItem Then
                homezoneWizard.Add(CType(projectItem, WizardItem))
            ElseIf projectItem.TypeCode = AbstractItem.ItemType.CLASSIFICATIONITEM Then
                homezoneWizard.AddRange(GetWizardItems(GetSortedItems(CType(projectItem, ClassificationItem).Items)))
            End If
        Next

        Return homezoneWizard
    End Function

    ''' <summary>
    ''' Appends one row per product found under productlist, depth-first and in sibling order, to
    ''' the caller's existing list. The list must already exist, and earlier contents are kept. A
    ''' Nothing or empty productlist adds nothing.
    ''' </summary>
    Public Sub GetItems(ByRef result As List(Of ProjectSettingsListItem),
                        ByVal productlist As ProjectItems)

        Dim projectService As CYSADEX.Core.Services.IProjectService =
            ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)()

        If productlist IsNot Nothing AndAlso productlist.Count <> 0 Then
            Dim sortedList = New List(Of AbstractItem)
            ' This repeats the head-finding in GetSortedItems: First() throws when every item has
            ' a PreviousSibling, and only the chain from the first head is visited.
            Dim curItem = productlist.Where(Function(item) item.PreviousSibling Is Nothing).First()
            sortedList.Add(curItem)
            While curItem.NextSibling IsNot Nothing
                curItem = curItem.NextSibling
                sortedList.Add(curItem)
            End While

            For Each projectItem In sortedList
                ' A new row is made for every item, but it is added only on the product branches,
                ' and only when the data has the expected type.
                Dim tmpItem As New ProjectSettingsListItem

                If projectItem.TypeCode = AbstractItem.ItemType.WizardItem Then
                    Dim wizard = CType(projectItem, WizardItem)

                    ' A wizard contributes its children's rows, not a row of its own. The same
                    ' applies to classification items below.
                    GetItems(result, wizard.Items)

                ElseIf projectItem.TypeCode = AbstractItem.ItemType.ProductItem Then
                    ' TryCast gives Nothing for data that is not a ProductData, and such product
                    ' items produce no row.
                    Dim itemData As ProductData.ProductData =
                        TryCast(
                            projectService.GetDataById(Of CYSADEX.Core.Model.Positions.IData)(projectItem.Id),
                            ProductData.ProductData)
                    If itemData IsNot Nothing Then
                        tmpItem.ID = projectItem.Id
                        ' When the order code is not an OrdercodeAdapter, Name and every option
                        ' getter return Nothing. The four Boolean-backed enums therefore read
                        ' NotSet, and Powersupply, Accessoires, Material, CommunicationInterface
                        ' and Actuator stay Nothing.
                        tmpItem.Name = Name(itemData)

                        ' These values come from the adapter's NewOrdercode, whereas the
                        ' wizard-level getters read the original order code.
                        tmpItem.CladdingEnum = GetCladding(itemData)
                        tmpItem.LightSwitchEnum = GetLightSwitch(itemData)
                        tmpItem.AutozeroEnum = GetAutozero(itemData)
                        tmpItem.FlangeEnum = GetFlange(itemData)
                        tmpItem.Powersupply = GetPowerSupply(itemData)
                        tmpItem.Accessoires = GetAccessoires(itemData)
                        tmpItem.Material = GetMaterial(itemData)
                        tmpItem.CommunicationInterface = GetCommunicationInterface(itemData)
                        tmpItem.Actuator = GetActuator(itemData)

                        result.Add(tmpItem)
                    End If
                ElseIf projectItem.TypeCode = AbstractItem.ItemType.CLASSIFICATIONITEM Then
                    GetItems(result, CType(projectItem, ClassificationItem).Items)
                ElseIf projectItem.TypeCode = AbstractItem.ItemType.ProductSubItem Then
                    Dim subItem = CType(projectItem, ProductSubItem)

                    Dim subItemData As Model.Positions.IData =
                            projectService.GetDataById(Of CYSADEX.Core.Model.Positions.IData)(subItem.Id)
                    If TypeOf subItemData Is CYSADEX.Core.ProductData.ProductData Then
                        Dim prodData As ProductData.ProductData = DirectCast(subItemData, ProductData.ProductData)
                        ' A sub item's row takes its ID from the data object, while a product
                        ' item's row uses the project item's Id.
                        tmpItem.ID = subItemData.Id
                        tmpItem.Name = Name(prodData)

                        tmpItem.CladdingEnum = GetCladding(prodData)
                        tmpItem.LightSwitchEnum = GetLightSwitch(prodData)
                        tmpItem.AutozeroEnum = GetAutozero(prodData)
                        tmpItem.FlangeEnum = GetFlange(prodData)
                        tmpItem.Powersupply = GetPowerSupply(prodData)
                        tmpItem.Accessoires = GetAccessoires(prodData)
                        tmpItem.Material = GetMaterial(prodData)
                        tmpItem.CommunicationInterface = GetCommunicationInterface(prodData)
                        tmpItem.Actuator = GetActuator(prodData)

                        result.Add(tmpItem)
                    End If

                    ' The data is matched by its runtime type name, so a renamed or subclassed
                    ' GenericProductData type would not match. This test runs independently of the
                    ' ProductData check above it.
                    If subItemData.GetType().Name = "GenericProductData" Then
                        Dim prodData As AbstractProductData = DirectCast(subItemData, AbstractProductData)
                        tmpItem.ID = subItemData.Id
                        ' The title and the order code's CurrentPresentation are joined directly,
                        ' without the parentheses used by Name.
                        tmpItem.Name = projectItem.Title + prodData.OrderCode.CurrentPresentation

                        ' This branch bypasses the adapter overloads and passes the data's own
                        ' OrderCode straight to the Core helpers, so it works for order codes that
                        ' are not OrdercodeAdapters.
                        tmpItem.CladdingEnum = CYSADEX.Core.ProjectSettingsHelper.GetCladding(prodData.OrderCode)
                        tmpItem.LightSwitchEnum = CYSADEX.Core.ProjectSettingsHelper.GetLightSwitch(prodData.OrderCode)
                        tmpItem.AutozeroEnum = CYSADEX.Core.ProjectSettingsHelper.GetAutozero(prodData.OrderCode)
                        tmpItem.FlangeEnum = CYSADEX.Core.ProjectSettingsHelper.GetFlange(prodData.OrderCode)
                        tmpItem.Powersupply = CYSADEX.Core.ProjectSettingsHelper.GetPowerSupply(prodData.OrderCode)
                        tmpItem.Accessoires = CYSADEX.Core.ProjectSettingsHelper.GetAccessoires(prodData.OrderCode)
                        tmpItem.Material = CYSADEX.Core.ProjectSettingsHelper.GetMaterial(prodData.OrderCode)
                        tmpItem.CommunicationInterface = CYSADEX.Core.ProjectSettingsHelper.GetCommunicationInterface(prodData.OrderCode)
                        tmpItem.Actuator = CYSADEX.Core.ProjectSettingsHelper.GetActuator(prodData.OrderCode)

                        result.Add(tmpItem)
                    End If
                End If
            Next
        End If
    End Sub
#End Region

End Module
