#Region "Imports"
Option Explicit On

#End Region

''' <summary>
''' NoMixing is 0 and is the default of an unassigned field. Dropping is last at 10.
''' </summary>
Public Enum MixOperationType
    NoMixing                                        'No mixing in progress
    LoadingIngredient                               'Loading ingredient
    LoadSelection                                   'Load ingredient transition WmuHandler
    MixingIngredient                                'Mixing ingredient
    MixTimerCompletion                              'Mix Timer Completion
    MixingTransition                                'Mixing Transition handler for better flow of operations
    ''' <summary>
    ''' DropTransition (7) is a separate value from Dropping (10).
    ''' </summary>
    DropTransition                                  'Drop Transition for ability to remix same load etc...
    DropSelection                                   'Drop selection process
    TruckDropSelection                              'Truck Drop selection for stationary and deliveries
    LoadingRecipeSelection                          'Loading Recipe Selection
    Dropping                                        'Dropping process
End Enum
