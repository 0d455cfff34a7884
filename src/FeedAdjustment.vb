''' <summary>
''' Plain data holder for one adjustment, with public fields only and no validation or behavior.
''' </summary>
Public Class FeedAdjustment

    Public ScriptKey As Integer
    Public AdjustmentPctDM As Single
    Public AdjustmentPenCount As Integer
    Public AdjustmentLbs As Single
    Public AdjustmentMethod As Integer
    Public AdjustmentTime As Date

End Class
