Imports System.IO.Ports

''' <summary>
''' The serial ports and the shared state of the radio link. RfComm, PacketParser, PacketProcessor
''' and StationaryDelivery work on these buffers from the radio thread; the forms read the flags.
''' </summary>
Public Module Comm

    Public RfPort As New SerialPort
    Public LedPort As New SerialPort
    Public TrioletPort As New SerialPort

    ''' <summary>
    ''' 1-based: index 1 holds the type, 2 the ID, 3 and 4 the length. RfComm clears 0 to 1000.
    ''' </summary>
    Public RxBuffer(1000) As Byte
    Public TxBuffer(1000) As Byte
    Public RxIndex As Integer
    Public TxIndex As Integer
    Public RxPacketLength As Integer
    Public TxPacketLength As Integer

    Public RxByte As Byte
    Public RxID As Byte
    Public RxTNX As Byte
    Public TxID As Byte
    Public RequestEqNumber As Byte
    Public BatcherReplyCode As Byte
    Public RequestModemSN As String

    Public ACKPending As Boolean
    Public AllowLoadRequest As Boolean
    Public BatchLoadRequest As Boolean
    Public LoadRequestReceived As Boolean
    Public LoadRequestDelivered As Boolean

    ''' <summary>
    ''' Wakes RxMonitor; it stays set until the radio thread resets it.
    ''' </summary>
    Public CommThreadSignalEvent As New Threading.ManualResetEvent(False)

    Public Enum LoadRequestStates
        Inactive
        SendConnection
        ConfirmConnection
    End Enum

    Public LoadRequestMode As LoadRequestStates = LoadRequestStates.Inactive

    ''' <summary>
    ''' Opens the LED (XLR12) and RD40 display ports when the base equipment has those displays.
    ''' A port that cannot be opened stays closed, and nothing is written to it.
    ''' </summary>
    Public Sub OpenDisplayPorts()
        If Database.BaseEquipment.XLR12Display Then OpenDisplayPort(LedPort, "COM2")
        If Database.BaseEquipment.RD40Display Then OpenDisplayPort(TrioletPort, "COM3")
    End Sub

    Private Sub OpenDisplayPort(ByVal Port As SerialPort, ByVal Name As String)
        Try
            Port.PortName = Name
            Port.BaudRate = 9600
            Port.Open()
        Catch Ex As Exception
            Database.ExceptionList.Add("Display port " & Name & ": " & Ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Does what DataReceived does on the device, which Mono never raises: wakes the radio
    ''' thread while the radio port has bytes waiting, until the program stops.
    ''' </summary>
    Public Sub RfDataMonitor()
        Do While Database.SystemRunning
            If RfPort.IsOpen AndAlso RfPort.BytesToRead > 0 Then CommThreadSignalEvent.Set()
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>
    ''' The two weight displays of the scale-only screen and the LED clear.
    ''' </summary>
    Public Class LedComm

        ''' <summary>
        ''' One line to the LED display: the weight text and the percentage of capacity.
        ''' </summary>
        Public Shared Sub ShowScaleOnlyWeight(ByVal WeightText As String, ByVal Percent As Integer)
            WritePort(LedPort, WeightText & " " & Percent & "%" & vbCr)
        End Sub

        ''' <summary>
        ''' The preamble holds Chr(255), so each character goes out as one byte.
        ''' </summary>
        Public Shared Sub ShowScaleOnlyRD40Weight(ByVal Preamble As String, ByVal Weight As String)
            WritePort(TrioletPort, Preamble & Weight & vbCr)
        End Sub

        Public Shared Sub ClearDisplay()
            WritePort(LedPort, vbCr)
        End Sub

        Private Shared Sub WritePort(ByVal Port As SerialPort, ByVal Text As String)
            If Port.IsOpen Then
                Dim Bytes(Text.Length - 1) As Byte
                For I As Integer = 0 To Text.Length - 1
                    Bytes(I) = CByte(AscW(Text(I)) And 255)
                Next
                Port.Write(Bytes, 0, Bytes.Length)
            End If
        End Sub

    End Class

End Module
