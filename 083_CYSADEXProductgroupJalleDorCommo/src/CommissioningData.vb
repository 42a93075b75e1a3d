' Keeps a module-wide cache of commissioning service records fetched from the registered
' IPriceService and turns them into flat ELNOLORServicePrice rows. The module's shared constructor
' fills the cache on first use, and only OnMarketAreaChanged replaces it, so both price getters
' read whatever list was loaded last. GetELNOLORServicePrices takes the plain service entries.
' GetELNOLORAdditionalPrices takes the assembling and special control box entries, and zeroes
' their prices when the ShowPrices setting is off. GetZipCodeZone is a standalone lookup that does
' not touch the cache.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Services.Prices


Public Module CommissioningData
	
	Private Const _costs_per_hour       As Double = 110
	''' <summary>
	''' Hourly rate broken down per minute: 110 / 60 ≈ 1.833.
	''' </summary>
	Private Const _costs_per_minute     As Double = _costs_per_hour/60

	''' <summary>
	''' Both price getters read this list; if the price service hands back Nothing, they return
	''' empty lists.
	''' </summary>
	Dim _AllServices As List(Of ITNCService) = Nothing
	
	''' <summary>
	''' Shared constructor of the module: it runs once before any member is first used, so a
	''' ServiceLocator provider offering IPriceService must already be set up by then.
	''' </summary>
	Sub New()
		_AllServices = GetELNOLORServices()
	End Sub
	
	''' <summary>
	''' Every listed code yields 2 and code 5 yields -1; any other value, such as 0 or 100, falls
	''' through the Select and returns the initial 0.
	''' </summary>
	Public Function GetZipCodeZone(ByVal _iZipcode As Integer) As Integer
		Dim iRes As Integer = 0
           
		Select Case _iZipcode
               Case 1, 10, 11, 12, 13, 30, 31, 40, 41, 42, 44, 45, 46, 47, 50, 60, 61, 70, 71, 73, 75, 80, 81, 82
				iRes = 2
               Case 2, 4, 9, 14, 15, 19, 29, 35, 52, 55, 56, 58, 63, 64, 65, 67, 68, 69, 72, 74, 76, 83, 84, 85, 86, 89
				iRes = 2
               Case 3, 8, 16, 20, 21, 22, 28, 32, 33, 36, 38, 39, 48, 51, 53, 57, 59, 77, 78, 87, 93, 94, 97
				iRes = 2
               Case 6, 7, 17, 27, 34, 37, 49, 66, 79, 88, 90, 91, 92
				iRes = 2
               Case 18, 26, 54, 95, 99
				iRes = 2
               Case 23, 24, 25, 96, 98
				iRes = 2
               Case 5
                   iRes = -1
		End Select
		Return iRes
	End Function
	
	Public Class ELNOLORServicePrice
		Public Property Type() As String
		Public Property ServiceName() As String
		Public Property ServiceDescription() As String
		Public Property ServiceFactor() As Double
		Public Property ServicePrice() As Double
		Public Property Quantity As Double
		Public Property OffSet As Double
	End Class
	
	
	''' <summary>
	''' A new list is built on each call, so callers can change it without affecting the cache; it
	''' is empty when no services are cached.
	''' </summary>
	Public Function GetELNOLORServicePrices() As List(Of ELNOLORServicePrice)
           Dim lst As List(Of ELNOLORServicePrice) = New List(Of ELNOLORServicePrice)()
		
		If   _AllServices Is Nothing Then
               Return lst
           End If

           ' Only entries whose Type is exactly "ELNOLORService" are taken here; the other types are
           ' handled by GetELNOLORAdditionalPrices.
           Dim NCService = From i As ITNCService In _AllServices
               Where i.Type = "ELNOLORService" 'select alle mit Type ...

           For Each Service As ITNCService In NCService
               lst.Add(New ELNOLORServicePrice() With {
                   .Type = Service.Type,
                   .ServiceName = Service.Name,
                   .ServicePrice = Service.Price,
                   .ServiceFactor = Service.Factor,
                   .Quantity = Service.Quantity,
                   .OffSet = Service.Offset,
                   .ServiceDescription = Service.AdditionalDescription
                   })
           Next
           Return lst
       End Function
	
	
	Public Function GetELNOLORAdditionalPrices() As List(Of ELNOLORServicePrice)
		Dim lst As List(Of ELNOLORServicePrice) = New List(Of ELNOLORServicePrice)()
		
           If   _AllServices Is Nothing Then
               Return lst
           End If

		' The setting is read on every call, so a change takes effect on the next call without
		' reloading the cache.
		Dim serviceSettings = ServiceLocator.Current.GetInstance(Of ISettingsService).GetSettings(Of SettingsPricesData)(Nothing).ShowPrices

           ' All assembling rows come first in the result, then the special control box rows; both
           ' loops set only the fields listed, so OffSet stays 0.
           Dim ControlboxesAsm = From i As ITNCService In _AllServices
               Where i.Type = "Assembling"
           For Each Assembling As ITNCService In ControlboxesAsm
               ' The zero is assigned to a local copy of the price, so the cached service object
               ' keeps its price.
               Dim assemblingPrice = Assembling.Price
               If (serviceSettings = False) Then
                   assemblingPrice = 0
               End If
               ' Assembling rows use Signature as their name and carry no description.
               lst.Add(New ELNOLORServicePrice() With {
                   .Type = Assembling.Type,
                   .ServiceName = Assembling.Signature,
                   .ServicePrice = assemblingPrice,
                   .ServiceFactor = Assembling.Factor,
                   .Quantity = Assembling.Quantity
                   })
           Next

           Dim ControlboxesSpecial = From i As ITNCService In _AllServices
               Where i.Type = "SpecialControlBox" 'alle special controlboxes
           For Each cbControlbox As ITNCService In ControlboxesSpecial
               Dim cbControlboxPrice = cbControlbox.Price
               If (serviceSettings = False) Then
                   cbControlboxPrice = 0
               End If
               ' Special control boxes use Description as their name and AdditionalDescription as
               ' the row description.
               lst.Add(New ELNOLORServicePrice() With {
                   .Type = cbControlbox.Type,
                   .ServiceName = cbControlbox.Description,
                   .ServiceDescription = cbControlbox.AdditionalDescription,
                   .ServicePrice = cbControlboxPrice,
                   .ServiceFactor = cbControlbox.Factor,
                   .Quantity = cbControlbox.Quantity
                   })
           Next

           Return lst
       End Function
	
	Public Function GetELNOLORServices() As List(Of ITNCService)
		
		' Fetches a fresh list from the price service each time; only the module constructor and
		' OnMarketAreaChanged store the result.
		Return ServiceLocator.Current.GetInstance(Of IPriceService)().GetELNOLORServicesForMarketArea(True)
       End Function
       
       
       ''' <summary>
       ''' Must be called after the market area changes; until then both price getters keep serving
       ''' the list loaded earlier.
       ''' </summary>
       Public Sub OnMarketAreaChanged()
           _AllServices = GetELNOLORServices()
       End Sub

   End Module
   
