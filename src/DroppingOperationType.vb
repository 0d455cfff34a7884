#Region "Imports"
Option Explicit On

#End Region

''' <summary>
''' NoDropping comes first, so it is 0 and is the value an unassigned field of this type holds.
''' </summary>
Public Enum DroppingOperationType
    NoDropping                                      'No dropping in progress
    ScriptedPenDrop                                 'Used for handoff and on penscript
    BatchPremixDrop                                 'Used for premix batch operations
    BatchRecipeDrop                                 'Used for batch recipe operations
    BatchIngredientDrop                             'Used for batch ingredient operations
    BatchByPenListDrop                              'Used for by pen list batch operations
    ''' <summary>
    ''' This single member covers every cleanup drop. Cleanup loading, by contrast, is split into
    ''' four LoadingOperationType members.
    ''' </summary>
    CleanupDrop                                     'Used for all types of cleanups
End Enum
