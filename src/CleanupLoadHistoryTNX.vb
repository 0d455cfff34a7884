''' <summary>
''' Has the same field names, types and order as CleanupDropHistoryTNX, but the two are separate
''' classes, so neither can be passed where the other is expected.
''' </summary>
Public Class CleanupLoadHistoryTNX
    Public CompanyKey As Integer
    Public ActualEquipmentKey As Integer
    Public IngredientKey As Integer
    Public EmployeeKey As Integer
    Public PenKey As Integer
    Public PenCount As Integer
    Public StartTime As String
    Public EndTime As String
    Public ActualAmountAF As Integer
    Public ActualPctDM As Single
    Public LoadKey As ULong
End Class
