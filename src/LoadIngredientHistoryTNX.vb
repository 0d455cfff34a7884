''' <summary>
''' Holds a per-ingredient load record with the LoadHistoryTNX keys minus LoadFromEquipmentKey,
''' TargetPctDM, DeletedLoad and ActualEquipmentType, plus MixOrder and MixSeconds. LoadKey and
''' DropKey stay ULong.
''' </summary>
Public Class LoadIngredientHistoryTNX
    Public CompanyKey As Integer
    Public EmployeeKey As Integer
    Public FeedingKey As Integer
    Public TargetEquipmentKey As Integer
    Public ActualEquipmentKey As Integer
    Public PeriodKey As Integer
    Public RecipeKey As Integer
    Public IngredientKey As Integer
    Public MixOrder As Integer
    Public StartTime As String
    Public EndTime As String
    Public TargetAmountAF As Integer
    Public ActualAmountAF As Integer
    Public ActualPctDM As Single
    Public BatchLoad As Boolean
    Public MixSeconds As Integer
    Public LoadKey As ULong
    Public DropKey As ULong
End Class
