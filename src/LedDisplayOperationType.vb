#Region "Imports"
Option Explicit On

#End Region

''' <summary>
''' DisplayOff is 0, so an unassigned field of this type means no LED display.
''' </summary>
Public Enum LedDisplayOperationType
    DisplayOff                                      'No Led Display during the weighing operation
    DisplayStaticMessage                            'Display the provided message on the WRM
    DisplayScrollingMessage                         'Display the provided scrolling message on the WRM
    DisplayInstructionMessage                       'Display a single instruction message that flashes on the WRM
    DisplayAlternatingWeight                        'Display alternating weight string on WRM
    DisplayAlternatingName                          'Display alternating name string on WRM
    DisplayWeightOnly                               'Display only current weight on WRM
End Enum
