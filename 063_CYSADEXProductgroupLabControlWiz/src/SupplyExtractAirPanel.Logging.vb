' Holds the panel's class-wide logging state: one NLog logger and a fixed type-name string, both
' shared by every panel instance.
Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Common
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports NLog
Imports DevExpress.XtraEditors.Repository
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Business.Product
Imports CYSADEX.Business.Units
Imports CYSADEX.Productgroup.LabControl.Common.Settings
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Productgroup.LabControl.Data.Product

Partial Public Class SupplyExtractAirPanel
    Inherits XtraUserControl
    Implements IAssistentPanel(Of FumeCupboardPanelDatabinding)
    Implements IAssistentPanel(Of VariableSupplyExtractAirPanelDatabinding)
    Implements IAssistentPanel(Of ConstantSupplyExtractAirPanelDatabinding)
    Implements IAssistentPanel(Of AdditionalSupplyExtractAirPanelDatabinding)
    Implements IAssistentPanel(Of RoomControlInputPanelDatabinding)
    Implements IAssistentPanel(Of RoomControlOutputPanelDatabinding)

    ''' <summary>
    ''' The logger name comes from GetType(...).FullName, so it includes the namespace and follows a
    ''' class rename; Shared ReadOnly creates it once at type initialization.
    ''' </summary>
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(SupplyExtractAirPanel).FullName)
    ''' <summary>
    ''' A fixed literal, unlike the logger name, so it stays the same if the class is renamed.
    ''' </summary>
    Private Shared ReadOnly LogTypeName As String = "SupplyExtractAirPanel"

End Class
