''' <summary>
''' Holds a full drop record: company, employee, feeding, target, actual and drop-to equipment,
''' period, recipe, pen and count, ingredient, start and end time strings, target, adjusted and
''' actual amounts, ActualPctDM, BatchLoad and DeletedLoad flags, ULong LoadKey and DropKey,
''' DropSequenceNumber and ActualEquipmentType. Nothing is checked, so a new instance holds 0, False
''' and Nothing until a caller sets each field.
''' </summary>
Public Class DropHistoryTNX
    Public CompanyKey As Integer
    Public EmployeeKey As Integer
    Public FeedingKey As Integer
    Public TargetEquipmentKey As Integer
    Public ActualEquipmentKey As Integer
    Public DropToEquipmentKey As Integer
    Public PeriodKey As Integer
    Public RecipeKey As Integer
    Public PenKey As Integer
    Public PenCount As Integer
    Public IngredientKey As Integer
    Public StartTime As String
    Public EndTime As String
    Public TargetAmountAF As Integer
    Public AdjustedAmountAF As Integer
    Public ActualAmountAF As Integer
    Public ActualPctDM As Single
    Public BatchLoad As Boolean
    Public DeletedLoad As Boolean
    Public LoadKey As ULong
    Public DropKey As ULong
    Public DropSequenceNumber As Integer
    Public ActualEquipmentType As Integer
End Class
