''' <summary>
''' Holds one cleanup drop as public fields: equipment, ingredient, employee, pen and count, start
''' and end times as strings, ActualAmountAF, ActualPctDM and a ULong LoadKey.
''' </summary>
Public Class CleanupDropHistoryTNX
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
