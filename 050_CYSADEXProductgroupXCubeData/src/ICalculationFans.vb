' Implementations turn a CriteriaCalculation into a ResultFan through the single CalculateFan
' function.
Imports CYSADEX.Productgroup.XCube.Data.Klingenburg


Public Interface ICalculationFans
  
  Function CalculateFan(ByVal criteria As CriteriaCalculation) As ResultFan

End Interface
