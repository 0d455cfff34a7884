' Runs a serial radio link: it opens the port, runs a receive loop that assembles framed packets,
' checks their checksums and dispatches them by type, and sends checksummed packets and modem dial
' strings. Other threads ask for a modem connection by setting shared Comm state and signalling
' CommThreadSignalEvent. The data-received handler sets the same event, so RxMonitor wakes on
' either. RxMonitor blocks on that event and loops while Database.SystemRunning is true, so it
' needs its own thread. Queued history XML files are sent in name order, each in answer to one
' packet type, and deleted only when a matching ack arrives; ThumbDriveMonitor moves files that
' failed onto the thumb drive.
Imports System.IO
Imports System.IO.Ports

Public Class RfComm
    ''' <summary>
    ''' MAX_PACKET_SIZE caps both the declared packet length and the bytes stored per packet.
    ''' MAX_BUFFER_SIZE sets the driver's read buffer and is the top index cleared in RxBuffer and
    ''' TxBuffer, so those arrays need at least 1001 elements.
    ''' </summary>
    Private Const MAX_PACKET_SIZE As Integer = 750
    Private Const MAX_BUFFER_SIZE As Integer = 1000

    Public Const Dirty As Boolean = True
    ''' <summary>
    ''' Serializes the port setup in InitRfPort.
    ''' </summary>
    Private Shared _lockObject As New Object

    ''' <summary>
    ''' Stores the target serial number and equipment number in Comm, sets SendConnection and wakes
    ''' RxMonitor, which dials on its next pass. The request is made whatever the export status is.
    ''' CByte throws OverflowException for an EqNumber outside 0 to 255.
    ''' </summary>
    Public Shared Sub RequestModemConnection(ByVal ModemSN As String, ByVal EqNumber As Integer)
        Dim lng As New Language

        If SystemRecord.ReadExportStatus = True Then
            DialogForm.ShowModalInfo(lng.GetTerm(28, "Database Import is Active / Please Wait"))
        End If
        Comm.RequestModemSN = ModemSN
        Comm.RequestEqNumber = CByte(EqNumber)
        Comm.LoadRequestMode = Comm.LoadRequestStates.SendConnection
        Comm.CommThreadSignalEvent.Set()
    End Sub

    ''' <summary>
    ''' Looks for the ASCII text CONNECT at RxBuffer indexes 5 through 11. In ConfirmConnection the
    ''' first byte read lands at index 1, so the word must start at the fifth byte of the modem's
    ''' reply.
    ''' </summary>
    Public Shared Function StationaryModemConnected() As Boolean
        If Comm.RxBuffer(5) = CByte(Asc("C")) AndAlso Comm.RxBuffer(6) = CByte(Asc("O")) AndAlso Comm.RxBuffer(7) = CByte(Asc("N")) AndAlso Comm.RxBuffer(8) = CByte(Asc("N")) AndAlso
            Comm.RxBuffer(9) = CByte(Asc("E")) AndAlso Comm.RxBuffer(10) = CByte(Asc("C")) AndAlso Comm.RxBuffer(11) = CByte(Asc("T")) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' RTS and DTR are raised before "ATD" plus the serial number is written, with no terminator
    ''' added here. Switching to ConfirmConnection makes the next RxMonitor pass collect the reply
    ''' raw instead of parsing it as packets.
    ''' </summary>
    Public Shared Sub SendModemConnectPacket()
        InitRxBuffer()
        InitTxBuffer()
        Comm.RfPort.RtsEnable = True
        Comm.RfPort.DtrEnable = True
        Comm.RfPort.Write("ATD" + Comm.RequestModemSN)
        Comm.LoadRequestMode = Comm.LoadRequestStates.ConfirmConnection
    End Sub

    ''' <summary>
    ''' Setting Inactive first returns RxMonitor to packet parsing. Only TxBuffer indexes 1 through
    ''' TxPacketLength are sent, so the packet and its checksum must sit there; index 0 is never
    ''' sent.
    ''' </summary>
    Public Shared Sub SendMicroBatcherPacket(ByVal PacketType As Byte)
        InitRxBuffer()
        InitTxBuffer()

        Comm.LoadRequestMode = Comm.LoadRequestStates.Inactive
        TNXHistory.PackMicroBatcherTNX(PacketType)
        AppendTxChecksum()

        Dim bytes As New List(Of Byte)
        For idx As Integer = 1 To Comm.TxPacketLength
            bytes.Add(Comm.TxBuffer(idx))
        Next
        Comm.RfPort.Write(bytes.ToArray, 0, bytes.Count)

    End Sub

    ''' <summary>
    ''' Adds bytes 1 through RxPacketLength - 1 and compares the low 8 bits with the last byte. For
    ''' the 5-byte packet 4, 7, 0, 5, 16, the sum is 16 and matches; a sum of 300 needs a checksum
    ''' of 44.
    ''' </summary>
    Public Shared Function RxChecksum() As Boolean
        Dim idx As Integer

        Dim CheckSumTotal As Integer = 0
        For idx = 1 To Comm.RxPacketLength - 1
            CheckSumTotal += Comm.RxBuffer(idx)
        Next

        If CheckSumTotal Mod 256 = Comm.RxBuffer(Comm.RxPacketLength) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Applies the same rule as RxChecksum to TxBuffer and writes the result into the packet's last
    ''' position.
    ''' </summary>
    Public Shared Sub AppendTxChecksum()
        Dim idx As Integer

        Dim CheckSumTotal As Integer = 0
        For idx = 1 To Comm.TxPacketLength - 1
            CheckSumTotal += Comm.TxBuffer(idx)
        Next

        Comm.TxBuffer(Comm.TxPacketLength) = CByte(CheckSumTotal Mod 256)

    End Sub

    ''' <summary>
    ''' Sums every element of the zero-based list and appends the low 8 bits, so an empty list gets
    ''' a single 0.
    ''' </summary>
    Public Shared Sub AppendChecksum(ByVal bytes As List(Of Byte))
        Dim checksum As Integer = 0
        For idx As Integer = 0 To bytes.Count - 1
            checksum += bytes(idx)
        Next
        bytes.Add(CByte(checksum Mod 256))
    End Sub

    ''' <summary>
    ''' Opens COM1 at 57600 baud, 8 data bits, one stop bit, no parity and no handshake, with 500 ms
    ''' timeouts. Because an open failure is caught, the handler is still attached and the state is
    ''' still reset, so RxMonitor can retry the open later.
    ''' </summary>
    Public Shared Sub InitRfPort()
        SyncLock _lockObject
            Try
                Comm.RfPort.PortName = "COM1"
                Comm.RfPort.BaudRate = 57600
                Comm.RfPort.DataBits = 8
                Comm.RfPort.StopBits = StopBits.One
                Comm.RfPort.Parity = Ports.Parity.None
                Comm.RfPort.Handshake = Ports.Handshake.None
                Comm.RfPort.ReadTimeout = 500
                Comm.RfPort.WriteTimeout = 500
                Comm.RfPort.ReadBufferSize = MAX_BUFFER_SIZE
                Comm.RfPort.Open()
            Catch Ex As Exception
                ' Shown once; RxMonitor tries the port again until it opens.
                Database.ExceptionList.Add("Comm Port Exception: " + Ex.Message)
            End Try
            AddHandler Comm.RfPort.DataReceived, AddressOf RfByteReceive
            Comm.ACKPending = False
            Comm.LoadRequestMode = Comm.LoadRequestStates.Inactive
        End SyncLock
        M3060.Hardware.GPIO.EnableVoltage_P2()
        AddHandler Comm.RfPort.DataReceived, AddressOf RfByteReceive
        Comm.ACKPending = False
        Comm.LoadRequestMode = Comm.LoadRequestStates.Inactive
    End Sub

    ''' <summary>
    ''' Runs on the serial port's event thread. It reads no data and only wakes RxMonitor, which
    ''' does all the reading itself.
    ''' </summary>
    Public Shared Sub RfByteReceive(ByVal sender As Object, ByVal e As SerialDataReceivedEventArgs)
        Comm.CommThreadSignalEvent.Set()
    End Sub

    ''' <summary>
    ''' TxIndex restarts at 1 because outgoing packets start at index 1.
    ''' </summary>
    Public Shared Sub InitTxBuffer()
        For idx As Integer = 0 To MAX_BUFFER_SIZE
            Comm.TxBuffer(idx) = 0
        Next
        Comm.TxIndex = 1
    End Sub

    ''' <summary>
    ''' RxIndex is raised before each byte is stored, so starting at 0 puts the first byte at index
    ''' 1. That matches the field positions used by RxMonitor and RxChecksum.
    ''' </summary>
    Public Shared Sub InitRxBuffer()
        For idx As Integer = 0 To MAX_BUFFER_SIZE
            Comm.RxBuffer(idx) = 0
        Next
        Comm.RxIndex = 0
    End Sub

    Public Shared Sub RxMonitor()
        Dim PacketFileName As String = Nothing
        Dim RxPacketFault As Boolean
        Dim RxPacketReceived As Boolean
        Dim TnxFileList As List(Of String)
        Dim TnxFiles() As String

        ' The send queue is a snapshot of the history folder taken once at startup and sorted by
        ' name. ProcessPacket reloads it only after it runs empty.
        TnxFiles = Directory.GetFiles("\ALNEREX_DRV3\VAS\FWHistory", "*.xml")
        TnxFileList = New List(Of String)

        InitRxBuffer()
        RxPacketFault = False
        RxPacketReceived = False

        InitRfPort()
        For Each TnxFile In TnxFiles
            TnxFileList.Add(TnxFile)
        Next
        TnxFileList.Sort()

        Do While Database.SystemRunning = True
            Try
                ' A port that did not open is tried again each second instead of failing on every
                ' pass.
                If Not Comm.RfPort.IsOpen Then
                    System.Threading.Thread.Sleep(1000)
                    Try
                        Comm.RfPort.Open()
                    Catch
                    End Try
                    Continue Do
                End If
                ' It waits only when no bytes are pending, so bytes that arrived before the last
                ' Reset are still handled.
                If Comm.RfPort.BytesToRead = 0 Then
                    Comm.CommThreadSignalEvent.WaitOne()
                End If

                If Comm.LoadRequestMode = Comm.LoadRequestStates.SendConnection Then
                    SendModemConnectPacket()
                    ' The reset makes the next pass wait for reply bytes instead of repeating at
                    ' once.
                    Comm.CommThreadSignalEvent.Reset()
                ElseIf Comm.LoadRequestMode = Comm.LoadRequestStates.ConfirmConnection Then
                    Dim ConnectTime As DateTime = DateTime.Now
                    ' Reads whatever is available and sleeps 100 ms after each byte so more of the
                    ' reply can arrive before BytesToRead drops to zero. Bytes beyond
                    ' MAX_BUFFER_SIZE are dropped. The state stays ConfirmConnection, and
                    ' StationaryModemConnected inspects the reply.
                    Do While Comm.RfPort.BytesToRead > 0
                        Comm.RxByte = CByte(Comm.RfPort.ReadByte)
                        If Comm.RxIndex < MAX_BUFFER_SIZE Then
                            Comm.RxIndex += 1
                            Comm.RxBuffer(Comm.RxIndex) = Comm.RxByte
                        End If
                        System.Threading.Thread.Sleep(100)
                    Loop
                    Comm.CommThreadSignalEvent.Reset()
                Else
                    ' A frame is a type byte, an ID byte, a two-byte big-endian total length, the
                    ' payload, and a checksum as the last byte. Until the packet completes or
                    ' faults, this loop keeps polling BytesToRead without waiting on the event.
                    Do Until RxPacketFault = True OrElse RxPacketReceived = True
                        Do While Comm.RfPort.BytesToRead > 0 And RxPacketReceived = False And RxPacketFault = False
                            Comm.RxByte = CByte(Comm.RfPort.ReadByte)
                            ' The 751st byte of a packet faults it.
                            If Comm.RxIndex >= MAX_PACKET_SIZE Then
                                RxPacketFault = True
                                Exit Do
                            End If
                            Comm.RxIndex += 1
                            Comm.RxBuffer(Comm.RxIndex) = Comm.RxByte
                            If Comm.RxIndex = 1 Then
                                ' A first byte outside this fixed set of type codes faults at
                                ' once, so a stream that is out of step is discarded.
                                If Comm.RxByte = 1 Or Comm.RxByte = 2 Or Comm.RxByte = 4 Or Comm.RxByte = 8 Or Comm.RxByte = 16 Or Comm.RxByte = 32 Or
                                    Comm.RxByte = 64 Or Comm.RxByte = 128 Or Comm.RxByte = 85 Or Comm.RxByte = 86 Or Comm.RxByte = 170 Or Comm.RxByte = 240 Or Comm.RxByte = 255 Then
                                    Comm.RxTNX = Comm.RxByte
                                Else
                                    RxPacketFault = True
                                End If
                            ElseIf Comm.RxIndex = 2 Then
                                Comm.RxID = Comm.RxByte
                            ElseIf Comm.RxIndex = 4 Then
                                ' Byte 3 is the high byte. For example, 1 and 44 give 300, which
                                ' is accepted, while 3 and 0 give 768, which faults. A declared
                                ' length below 5 never matches a later index, so the packet runs
                                ' on until the size guard faults it.
                                If CInt(Comm.RxByte) + (CInt(Comm.RxBuffer(3)) * 256) <= MAX_PACKET_SIZE Then
                                    Comm.RxPacketLength = CInt(Comm.RxByte) + (CInt(Comm.RxBuffer(3)) * 256)
                                Else
                                    RxPacketFault = True
                                End If
                            ElseIf Comm.RxIndex = Comm.RxPacketLength Then
                                If RxChecksum() = False Then
                                    RxPacketFault = True
                                Else
                                    Database.SystemTable.UpdateLastInboundPacketTime()
                                    RxPacketReceived = True
                                    Comm.RxIndex = 5
                                    ProcessPacket(TnxFileList, PacketFileName, TnxFiles)
                                End If
                            End If
                        Loop
                    Loop

                    If RxPacketFault = True Then
                        ' Discarding the whole input buffer lets the next packet start cleanly on
                        ' a type byte.
                        Comm.RfPort.DiscardInBuffer()
                        InitRxBuffer()
                        RxPacketFault = False
                        RxPacketReceived = False
                    End If

                    If RxPacketReceived = True Then
                        InitRxBuffer()
                        RxPacketReceived = False
                    End If

                    ' Unless bytes are still pending, the next pass waits for the handler.
                    Comm.CommThreadSignalEvent.Reset()

                End If

            Catch Ex As Exception
                If Database.SystemRunning = True Then
                    Database.ExceptionList.Add("Comm Thread Exception: " + Ex.GetBaseException.ToString)
                    ' A history file whose send threw is moved to the error folder so it is not
                    ' sent again. The File.Exists check covers a name whose file an ack has
                    ' already deleted.
                    If PacketFileName <> Nothing And File.Exists("\ALNEREX_DRV3\VAS\FWHistory\" + PacketFileName) = True Then
                        File.Move("\ALNEREX_DRV3\VAS\FWHistory\" + PacketFileName, "\ALNEREX_DRV3\VAS\FWXmlErrors\" + PacketFileName)
                    End If
                End If
            End Try
        Loop

    End Sub

    ''' <summary>
    ''' ByRef lets the queue, the reloaded file array and the name of the file being sent carry over
    ''' between packets in RxMonitor.
    ''' </summary>
    Private Shared Sub ProcessPacket(ByRef tnxFileList As List(Of String), ByRef packetFile As String, ByRef TnxFiles() As String)
        Select Case Comm.RxTNX
            Case &H80                                               'Disable Export
                PacketProcessor.ProcessPacketAck()
                Database.SystemTable.ModifyExportStatus(False)
            Case &H40                                               'Enable Export
                PacketProcessor.ProcessPacketAck()
                Database.SystemTable.ModifyExportStatus(True)
            Case &H20                                               'Delete Table Command
                PacketProcessor.ProcessPacketAck()
                DBUtilities.ClearDatabaseTable(Comm.RxID)
            Case &H8                                                'Modify Base Packet
                PacketProcessor.ProcessPacketAck()
                PacketProcessor.ProcessPacketModify()
            Case &H4                                                'Add Base Packet
                PacketProcessor.ProcessPacketAck()
                PacketProcessor.ProcessPacketAdd()
            Case &H10
                ' The file list is reloaded only once it is exhausted. The oldest name by sort
                ' order is sent first, and a plain ack is sent when no files remain. Files the
                ' thumb drive or an error took away are dropped from the head of the list first.
                Do While tnxFileList.Count > 0 AndAlso Not File.Exists(tnxFileList(0))
                    tnxFileList.RemoveAt(0)
                Loop
                If tnxFileList.Count = 0 Then
                    TnxFiles = Directory.GetFiles("\ALNEREX_DRV3\VAS\FWHistory", "*.xml")
                    Dim SortedFileList As New List(Of String)(TnxFiles)
                    SortedFileList.Sort()
                    For Each TnxFile In SortedFileList
                        tnxFileList.Add(TnxFile)
                    Next
                End If
                If tnxFileList.Count > 0 Then
                    ' Only the bare file name is kept; the ack handler and RxMonitor's error
                    ' handler rebuild the full path from it.
                    packetFile = Path.GetFileName(tnxFileList(0))
                    PacketProcessor.ProcessHistoryTx(packetFile)
                Else
                    packetFile = Nothing
                    PacketProcessor.ProcessPacketAck()
                End If
            Case &H1                                                'Packet Ack
                ' The ack counts only when its ID matches the last TxID and ACKPending is set. The
                ' file is then deleted and removed from the queue head, so the next 0x10 request
                ' sends the next file.
                If Comm.RxID = Comm.TxID AndAlso Comm.ACKPending = True Then
                    If File.Exists("\ALNEREX_DRV3\VAS\FWHistory\" + packetFile) = True Then
                        File.Delete("\ALNEREX_DRV3\VAS\FWHistory\" + packetFile)
                    End If
                    If tnxFileList.Count > 0 Then
                        tnxFileList.RemoveAt(0)
                    End If
                    Comm.ACKPending = False
                End If
            Case &H55                                               'PLC Load Data Request
                ' Load requests are honoured only while AllowLoadRequest is set and the active
                ' load's Batch flag matches the request type.
                If Comm.AllowLoadRequest = True AndAlso Database.ActiveLoad.Batch = False Then
                    PacketProcessor.ProcessLoadDataRequest(Comm.RxID)
                End If
            Case &HAA                                               'PLC Batch Load Data Request
                If Comm.AllowLoadRequest = True AndAlso Database.ActiveLoad.Batch = True Then
                    PacketProcessor.ProcessLoadDataRequest(Comm.RxID)
                End If
            Case &HFF                                               'Request Recieved and Load Content Handed Off To PLC
                If Comm.RxID = 31 OrElse Comm.RxID = 30 Then
                    PacketProcessor.ProcessLoadDataHandoff
                End If
            Case &HF0
                ' Any ID outside this list leaves BatcherReplyCode unchanged.
                If Comm.RxID = 49 OrElse Comm.RxID = 50 OrElse Comm.RxID = 51 OrElse Comm.RxID = 52 OrElse Comm.RxID = 81 OrElse Comm.RxID = 82 OrElse Comm.RxID = 83 OrElse Comm.RxID = 84 Then
                    Comm.BatcherReplyCode = Comm.RxID
                End If
            Case &H56                                                'Blank Send No Confirm
                Comm.LoadRequestDelivered = True
            Case Else
        End Select
        ' The buffer is cleared after every packet, including unrecognised types.
        InitRxBuffer()
    End Sub

    ''' <summary>
    ''' Once a second it sets the drive status: NoDrive if the thumb drive path is missing,
    ''' DriveBusy while the error folder holds XML files, and DriveSafe otherwise. It then moves
    ''' each error file to the drive root, overwriting files of the same name. The status is set
    ''' before the move, so DriveBusy lasts until the pass after the folder empties.
    ''' </summary>
    Public Shared Sub ThumbDriveMonitor()
        Do While Database.SystemRunning = True
            Try
                System.Threading.Thread.Sleep(1000)
                Dim ActivePath As String = "\Hard Disk"
                Dim ErrorFolder As DirectoryInfo
                If Directory.Exists(ActivePath) = False Then
                    SystemRecord.ModifyThumbDriveStatus(SystemRecord.ThumbDriveStatus.NoDrive)
                Else
                    ErrorFolder = New DirectoryInfo("\ALNEREX_DRV3\VAS\FWXmlErrors")
                    If ErrorFolder.GetFiles("*.xml").Length > 0 Then
                        SystemRecord.ModifyThumbDriveStatus(SystemRecord.ThumbDriveStatus.DriveBusy)
                    Else
                        SystemRecord.ModifyThumbDriveStatus(SystemRecord.ThumbDriveStatus.DriveSafe)
                    End If
                End If

                If Directory.Exists(ActivePath) = True Then
                    Dim di As New DirectoryInfo("\ALNEREX_DRV3\VAS\FWXmlErrors")
                    For Each Filename As FileInfo In di.GetFiles("*.xml")
                        ' Copying before deleting means a failed copy leaves the original, which
                        ' is logged and tried again a second later.
                        File.Copy(Filename.FullName, "\Hard Disk\" & Filename.Name, True)
                        File.Delete(Filename.FullName)
                    Next
                End If

            Catch Ex As Exception
                If Database.SystemRunning = True Then
                    Database.ExceptionList.Add("XML Error Copy Monitor Exception / Potential Disk Space Issue " + Ex.GetBaseException.ToString)
                End If
            End Try
        Loop
    End Sub

End Class
