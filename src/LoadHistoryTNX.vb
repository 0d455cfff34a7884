''' <summary>
''' Holds a load record that parallels DropHistoryTNX: it has LoadFromEquipmentKey where the drop
''' has DropToEquipmentKey and adds TargetPctDM, but it has no PenKey, PenCount, AdjustedAmountAF or
''' DropSequenceNumber. LoadKey and DropKey are ULong here too, so values pass between the two
''' classes without conversion.
''' </summary>
Public Class LoadHistoryTNX
    Public CompanyKey As Integer
    Public EmployeeKey As Integer
    Public FeedingKey As Integer
    Public TargetEquipmentKey As Integer
    Public ActualEquipmentKey As Integer
    Public LoadFromEquipmentKey As Integer
    Public PeriodKey As Integer
    Public RecipeKey As Integer
    Public IngredientKey As Integer
    Public StartTime As String
    Public EndTime As String
    Public TargetAmountAF As Integer
    Public ActualAmountAF As Integer
    Public TargetPctDM As Single
    Public ActualPctDM As Single
    Public BatchLoad As Boolean
    Public DeletedLoad As Boolean
    Public LoadKey As ULong
    Public DropKey As ULong
    Public ActualEquipmentType As Integer
End Class
