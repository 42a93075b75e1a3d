' Empty module that only reserves a region for price and order-code refreshing.
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data

Public Module PostOffice

#Region "Price and Order-Code refreshing"

#End Region

End Module
