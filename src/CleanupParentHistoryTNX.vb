''' <summary>
''' Holds a cleanup record like CleanupLoadHistoryTNX, but with no PenKey or PenCount and with
''' EmployeeKey placed before IngredientKey.
''' </summary>
Public Class CleanupParentHistoryTNX
    Public CompanyKey As Integer
    Public ActualEquipmentKey As Integer
    Public EmployeeKey As Integer
    Public IngredientKey As Integer
    Public ActualPctDM As Single
    Public StartTime As String
    Public EndTime As String
    Public ActualAmountAF As Integer
    Public LoadKey As ULong
End Class
