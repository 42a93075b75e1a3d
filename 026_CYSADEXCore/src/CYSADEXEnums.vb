Imports CYSADEX.Core.Attributes
Imports System.Runtime.CompilerServices
Imports CYSADEX.Core.SpreadSheet

''' <summary>
''' Beschreibt die Wertekategorien für einen Preis
''' </summary>
Public Enum PriceType
    ''' <summary>
    ''' nur Zubehör
    ''' </summary>
    AccessoriesOnly
    ''' <summary>
    ''' nur Anbauten
    ''' </summary>
    AttachmentsOnly
    ''' <summary>
    ''' nur Anbauten 1
    ''' </summary>
    Attachments1Only
    ''' <summary>
    ''' nur Anbauten 2
    ''' </summary>
    Attachments2Only
    ''' <summary>
    ''' Wert für das Produkt
    ''' </summary>
    BaseProduct
    ''' <summary>
    '''Wert für die saemtlichen Komponenten
    ''' </summary>
    Complete
    PriceComplete = Complete
    PriceBaseProduct = BaseProduct
    PriceAccessoriesOnly = AccessoriesOnly
    PriceAttachementsOnly = AttachmentsOnly
    PriceAttachements1Only = Attachments1Only
    PriceAttachements2Only = Attachments2Only
    TotalPrice = Complete
    ClientPrice = Complete
    ProductOnly = BaseProduct
    AttachementOnly = AttachmentsOnly
    Attachement1Only = Attachments1Only
    Attachement2Only = Attachments2Only
    Attachement1 = Attachments1Only
    Attachement2 = Attachments2Only
    Attachement = AttachmentsOnly
    Accessory = AccessoriesOnly
    SalesPrice = Complete
    EkNetPrice1 = Complete
    IncludingVAT_ExcludingHandlingCosts = Complete
    Undefined = Complete
    Surchage = Complete
    BasicPrice = BaseProduct
    Extern = Complete
    Standard = Complete
    MaterialPurchase = Complete
    GrossList = Complete
    Customer = Complete
    UnitNetPrice = Complete
    StandardPrice = Complete
    Accessories = AccessoriesOnly
    Accessories1 = Attachments1Only
    Accessories2 = Attachments2Only
    AttachedAccessoires = AttachmentsOnly
    Attachments = AttachmentsOnly
    Attachments1 = Attachments1Only
    Attachments2 = Attachments2Only
    NetPortoNetPacking = Complete
End Enum

''' <summary>
''' Beschreibt die Wertekategorien für einen Preis
''' </summary>
Public Enum PriceModification
    ''' <summary>
    ''' None is 0, so an unset PriceModification field reads as None. The optional parameters in
    ''' IPrice default to Default instead.
    ''' </summary>
    None
    ''' <summary>
    ''' Default = der Preis wird abhängig der Einstellung des Preisblatts dargestellt
    ''' </summary>
    [Default]
    ''' <summary>
    ''' Der Preis wird in der Form Faktor * listenpreis dargestellt. Dies wird als Preispanel bezeichnet
    ''' </summary>
    PricePanel
    ''' <summary>
    ''' der Preis wird mit Rabatt verrechnet dargestellt
    ''' </summary>
    Rebate
    ''' <summary>
    ''' Der Preis wird mit dem Zuschlag verrechnet dargestellt
    ''' </summary>
    Surcharge
    ''' <summary>
    ''' Der Preis wird mit Rabatt und ZUschlag verrechent, d.h. es gilt price_a = price +  price  * discount  + price * Surcharge
    ''' </summary>
    RebateAndSurcharge
    ''' <summary>
    ''' Wie Default; der Rabatt gilt zusätzlich, wenn er am Preis vorübergehend gesetzt ist (UseRebateTemporary)
    ''' </summary>
    ApplySettingsWithTemporaryRebate
    ApplySettings = [Default]
    NoModification = None
    ApplyRebateAlways = Rebate
    ApplySurchargeAlways = Surcharge
    ApplySurchargeAlwaysAndRebateAlways = RebateAndSurcharge
    Undefined = None
    CompletePrice = [Default]
    Total = [Default]
    NoModifications = None
    RebateOnly = Rebate
    SurchargeOnly = Surcharge
    BothModifications = RebateAndSurcharge
    UnitPrice = [Default]
    QuantityBasedPrice = [Default]
    PriceUnit = [Default]
    Normal = [Default]
    Value = [Default]
    Unit = [Default]
    PriceDelivery = [Default]
    Gross = None
    Calculated = [Default]
End Enum

''' <summary>
''' ErrorOccured is 0, so an unset reason reads as a general error.
''' </summary>
Public Enum ProjectSettingsExceptionReason
    ErrorOccured
    UnSelectable
    OptionDoesNotExist
End Enum

Namespace Attributes

''' <summary>
''' None is 0 and is therefore the value of an unset field.
''' </summary>
Public Enum FormatType
    None
    Numeric
    DateTime
    Custom
End Enum

End Namespace
