#Region "Imports"
Option Explicit On

#End Region

''' <summary>
''' NoMicroIngredient is 0 and is the default of an unassigned field. MicroIngredientComplete is 11,
''' the highest value.
''' </summary>
Public Enum MicroBatcherOperationsType
    'Loading Operations
    NoMicroIngredient                               'Micro ingredient operations not required or active
    MicroIngredientRequired                         'Micro ingredient required for current ingredient load

    'Load Connection Sub-Sate Machine
    RequestConnectionRequired                       'Request connection open/close to Mixer to transition from mixer to premix add valves
    RequestConnectionInProcess                      'Waiting for the connection to open or close
    RequestPacketSent                               'Check sequence numbers on the TAM packet
    RequestPacketAck                                'Ack the request TAM packet

    'Drop Connection Sub-State Machine
    TransferConnectionAck                           'Transition from mix to truck to stationary truck/delivery to stat. truck drop
    TransferConnectionRequired                      'Request connection open/close to Truck to begin live truck/delivery to stat. truck drop
    TransferConnectionInProcess                     'Waiting for the connection to open or close
    TransferPacketSent                              'Check sequence numbers on the TAM packet
    TransferPacketAck                               'Ack the request TAM packet
    MicroIngredientComplete                         'Micro Ingredient Operations Complete
End Enum
