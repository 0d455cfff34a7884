''' <summary>
''' Changes a pen's daily amount: NewDailyAmount and AdjustmentPctDM are Single, and
''' AdjustmentMethod is a plain Integer whose values are not defined here.
''' </summary>
Public Class PenDailyAdjustmentTNX
    Public PenKey As Integer
    Public PenCount As Integer
    Public NewDailyAmount As Single
    Public AdjustmentMethod As Integer
    Public AdjustmentPctDM As Single
    Public TNXDate As String
    Public EmployeeKey As Integer
    Public CompanyKey As Integer
End Class
