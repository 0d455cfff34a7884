''' <summary>
''' Has the same fields as PenDailyAdjustmentTNX, but is tied to a FeedingKey and carries
''' NewFeedingAmount in place of NewDailyAmount.
''' </summary>
Public Class PenFeedingAdjustmentTNX
    Public FeedingKey As Integer
    Public PenKey As Integer
    Public PenCount As Integer
    Public NewFeedingAmount As Single
    Public AdjustmentMethod As Integer
    Public AdjustmentPctDM As Single
    Public TNXDate As String
    Public EmployeeKey As Integer
    Public CompanyKey As Integer
End Class
