#Region "Imports"
Option Explicit On

#End Region

''' <summary>
''' NoLoading is 0 and is the default of an unassigned field. The other members run from 1
''' (AutoScriptLoad) to 13 (CleanupFillerLoad).
''' </summary>
Public Enum LoadingOperationType
    NoLoading                                       'No Loading in progress
    AutoScriptLoad                                  'Used for automated script loading
    ManualScriptLoad                                'Used when loading manual ingredient
    PenScriptLoad                                   'Used when loading scripted ingredient for pen
    BatchPremixLoad                                 'Used for batch mix premix operation
    BatchRecipeLoad                                 'Used for batch mix recipe operation
    BatchIngredientLoad                             'Used for batch mix batch ingredient operation
    BatchByPenListLoad                              'Used for batch mix batch by pen list operation
    AutoSizeFirstIngredientLoad                     'Used for batch mix first ingredient operation
    AutoSizeBalanceLoad                             'Used for batch mix auto size balance operation
    ''' <summary>
    ''' Cleanup loading has four members here, while DroppingOperationType uses one CleanupDrop for
    ''' all cleanup kinds.
    ''' </summary>
    CleanupByListLoad                               'Used for cleanup by pen list loading operation
    CleanupByPenLoad                                'Used for cleanup by pen loading operation
    CleanupIngredientLoad                           'Used for cleanup by ingredient loading operation
    CleanupFillerLoad                               'Used for cleanup filler loading operation
End Enum
