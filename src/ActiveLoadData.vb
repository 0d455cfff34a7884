''' <summary>
''' Plain data containers with public fields and no methods or constructors. MixIngredient carries
''' one ingredient's targets, weights, timing and flags. MixDrop carries one drop location's
''' amounts, pen details and completion state. ActiveLoadRecord holds the load-wide keys, counters,
''' tare weights, timers, operation states and control flags. ActiveLoadData ties one
''' ActiveLoadRecord to lists of ingredients, drops and pen keys, and every field is open to change
''' by any code holding a reference.
''' </summary>
Public Class MixIngredient
    Public TargetAmount As Integer
    Public LoadedAmount As Integer
    Public ToleranceAmount As Integer
    ''' <summary>
    ''' Date fields hold Date.MinValue until assigned, so that value shows a time that has not been
    ''' recorded.
    ''' </summary>
    Public StartTime As Date
    Public EndTime As Date
    Public IngredientKey As Integer
    Public LocationKey As Integer
    Public LoadTargetPercent As Single
    Public PercentDM As Single
    Public Name As String
    Public LocationName As String
    ''' <summary>
    ''' MixMinutes is fractional minutes while ActualMixSeconds is whole seconds, so comparing them
    ''' needs a factor of 60; for example, 1.5 minutes matches 90 seconds.
    ''' </summary>
    Public MixMinutes As Single
    Public ActualMixSeconds As Integer
    Public AllowAdvance As Boolean
    Public AckRequired As Boolean
    Public MicroIngrName As String
End Class

Public Class MixDrop
    Public ScheduledAmount As Integer
    Public TargetAmount As Integer
    Public DroppedAmount As Integer
    Public OwedAmount As Integer
    Public CurrentDropAmount As Integer
    Public CompletionAmount As Integer
    Public PercentOfLoad As Single
    Public LocationKey As Integer
    Public PenKey As Integer
    Public PenCount As Integer
    Public LocationName As String
    Public PenName As String
    Public ScriptKey As String
    Public DropNumber As Integer
    Public StartTime As Date
    Public EndTime As Date
    Public DropToTruck As Boolean
    Public Completed As Boolean
    Public Selected As Boolean
    Public TruckDropAmount As Integer
    Public TruckDropPercentage As Single

End Class

''' <summary>
''' Being a class, every holder of an instance shares the same object, so a change made through one
''' reference is seen through all of them.
''' </summary>
Public Class ActiveLoadRecord
    Public TargetAF As Integer
    Public FreeCapacity As Integer
    Public TargetTime As Integer
    Public RecipeKey As Integer
    Public IngredientKey As Integer
    Public FeedingKey As Integer
    Public PeriodKey As Integer
    Public AutoSizeIngredientKey As Integer
    ''' <summary>
    ''' ULong keys are unsigned 64-bit values that cannot go negative and start at 0.
    ''' </summary>
    Public LoadKey As ULong
    Public BatonKey As ULong
    Public BatonRecipe As Integer
    Public BatonPeriod As Integer
    Public BatonTime As Integer
    Public IngredientCount As Integer
    Public DropCount As Integer
    Public IngredientIndex As Integer
    Public DropIndex As Integer
    Public DropSequenceNumber As Integer
    Public CleanupIndex As Integer
    Public TargetEquipmentKey As Integer
    Public LoadFromStationaryKey As Integer
    Public DropToEquipmentKey As Integer
    Public MixingTimer As Integer
    Public LedTimer As Integer
    Public MicroBatcherCommTimer As Integer
    Public StartTime As DateTime
    Public EndTime As DateTime
    Public RecipeName As String
    Public IngredientName As String
    Public TargetPctDM As Single
    Public ActualPctDM As Single
    Public RecipeDensity As Single
    ''' <summary>
    ''' Enum-typed fields start at the member whose underlying value is 0 until they are set.
    ''' </summary>
    Public MixOperation As MixOperationType
    Public LoadingOperation As LoadingOperationType
    Public DroppingOperation As DroppingOperationType
    Public WeightDisplayOperation As WeightDisplayOperationType
    Public LedDisplayOperation As LedDisplayOperationType
    Public MicroBatcherOperation As MicroBatcherOperationsType
    Public PeriodName As String
    Public LoadName As String
    Public MicroRationName As String
    Public LoadTareWeight As Integer
    Public UnloadTareWeight As Integer
    Public IngredientTareWeight As Integer
    Public DropTareWeight As Integer
    Public CurrentGrossWeight As Integer
    Public MaxBatchSize As Integer
    Public ScaleObjectGross As Integer
    Public Pause As Boolean
    Public Advance As Boolean
    Public AckRequired As Boolean
    Public CleanupRecipeRequest As Boolean
    Public SingleDropLocation As Boolean
    Public NewDropRequest As Boolean
    Public DropForward As Boolean
    Public DropBackward As Boolean
    Public Batch As Boolean
    Public Deleted As Boolean
    Public BypassTare As Boolean
    ''' <summary>
    ''' ExitAction is Nothing until assigned; calling it directly then throws
    ''' NullReferenceException, while ExitAction?.Invoke() does nothing.
    ''' </summary>
    Public ExitAction As Action
End Class

Public Class ActiveLoadData
    ''' <summary>
    ''' With no initializers, CurrentLoad and all three lists are Nothing on a new instance and must
    ''' be assigned before use, for example before calling Add.
    ''' </summary>
    Public CurrentLoad As ActiveLoadRecord
    Public CurrentIngredients As List(Of MixIngredient)
    Public CurrentDrops As List(Of MixDrop)
    Public CurrentPenList As List(Of Integer)
End Class
