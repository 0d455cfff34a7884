#Region "Imports"
Option Explicit On

#End Region

''' <summary>
''' This enum has no "none" member. LoadWeighDown is 0, so an unassigned field of this type reads as
''' LoadWeighDown.
''' </summary>
Public Enum WeightDisplayOperationType
    LoadWeighDown                                  'Weighing down the load ingredient used for Scripted loading, Milk Replacer, Agitator ingredient
    LoadWeighUp                                    'Weighing up the load ingredient used for Scripted loading, Milk Replacer, Agitator ingredient
    DropWeighDown                                  'Weighing down the drop ingredient
    DropWeighUp                                    'Weighing up the drop ingredient
End Enum
