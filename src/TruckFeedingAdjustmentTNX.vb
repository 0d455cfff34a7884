''' <summary>
''' Matches PenFeedingAdjustmentTNX field for field in name, type and order, yet as a separate class
''' it cannot be passed where that type is expected.
''' </summary>
Public Class TruckFeedingAdjustmentTNX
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
