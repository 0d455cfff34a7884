Public Class StationaryDelivery

  Public Shared Sub RequestStationaryLoadData()

    ActiveOperation.ResetBatonData()

    ' Make sure there are not carryovers from other dispense operations.

    Comm.LoadRequestReceived = False ' Make sure other messages aren't received before reset

    System.Threading.Thread.Sleep(100)
    SendLoadRequestPacket()

  End Sub

  Public Shared Sub AcknowledgeStationaryLoadData()

    Dim AckPacket As New List(Of Byte)
    AckPacket.Add(Asc("V"))
    AckPacket.Add(Comm.RequestEqNumber)
    AckPacket.Add(0)
    AckPacket.Add(5)
    RfComm.AppendChecksum(AckPacket)
    Comm.RfPort.Write(AckPacket.ToArray, 0, AckPacket.Count)
    ' The handshake lines are lowered only after the acknowledgement has been passed to Write.
    Comm.RfPort.DtrEnable = False
    Comm.RfPort.RtsEnable = False
  End Sub

  Public Shared Sub SendLoadRequestPacket()

    RfComm.InitRxBuffer()
    RfComm.InitTxBuffer()

    ' The first byte tells the unit which request this is: 170 for a batch load, "U" for a
    ' stationary load.
    If Comm.BatchLoadRequest = True Then
      Comm.TxBuffer(1) = 170
    Else
      Comm.TxBuffer(1) = Asc("U")
    End If
    Comm.TxBuffer(2) = Comm.RequestEqNumber
    Comm.TxBuffer(3) = 0
    Comm.TxBuffer(4) = 5 ' Packet length may not be reliable.  Use length of 5.

    Comm.TxPacketLength = 5

    RfComm.AppendTxChecksum()

    Dim tempList As New List(Of Byte)
    ' TxBuffer is filled from index 1, so the copy runs from 1 to TxPacketLength and skips index
    ' 0.
    For i = 1 To Comm.TxPacketLength
      tempList.Add(Comm.TxBuffer(i))
    Next

    Comm.LoadRequestMode = Comm.LoadRequestStates.Inactive

    Comm.RfPort.Write(tempList.ToArray, 0, tempList.Count)
  End Sub

End Class
