''' <summary>
''' Decodes fields from the shared receive buffer Comm.RxBuffer, starting at the shared cursor
''' Comm.RxIndex. Each call advances the cursor past the bytes it consumed, so callers must read the
''' fields in exactly the order they were sent. Binary integers are big-endian. Text fields are
''' ASCII, either zero-terminated or of fixed width.
''' </summary>
Public Class DataParser

    Public Shared Function ParseBooleanData() As Boolean

        ' Any non-zero byte converts to True.
        ParseBooleanData = Comm.RxBuffer(Comm.RxIndex)
        Comm.RxIndex += 1

    End Function

    Public Shared Function ParseByteData() As Byte

        ParseByteData = Comm.RxBuffer(Comm.RxIndex)
        Comm.RxIndex += 1

    End Function

    ''' <summary>
    ''' Big-endian: bytes 1 and 44 give 1 * 256 + 44 = 300.
    ''' </summary>
    Public Shared Function ParseWordData() As UInt16

        ParseWordData = Comm.RxBuffer(Comm.RxIndex) * 256 + Comm.RxBuffer(Comm.RxIndex + 1)
        Comm.RxIndex += 2

    End Function

    Public Shared Function ParseLongData() As UInt32

        ' Big-endian over four bytes, with the first byte widened to UInteger before it is
        ' multiplied. Bytes 0, 0, 1 and 44 give 300.
        ParseLongData = (CUInt(Comm.RxBuffer(Comm.RxIndex)) * 16777216UI) + _
                        (Comm.RxBuffer(Comm.RxIndex + 1) * 65536) + _
                        (Comm.RxBuffer(Comm.RxIndex + 2) * 256) + _
                        (Comm.RxBuffer(Comm.RxIndex + 3))

        Comm.RxIndex += 4

    End Function

    Public Shared Function ParseBigIntData() As UInt64

        ParseBigIntData = 0

        ' Shifts in eight bytes, most significant first, by multiplying the running value by 256.
        ' The arithmetic runs in Decimal, which holds the full unsigned 64-bit range.
        For index As Integer = Comm.RxIndex To Comm.RxIndex + 7
            ParseBigIntData = CType(ParseBigIntData, Decimal) * 256 + CType(Comm.RxBuffer(index), Decimal)
        Next
        Comm.RxIndex += 8

    End Function

    Public Shared Function ParseDecimalData() As Single

        Dim strTemp As String = ""

        ' Reads ASCII up to a zero byte, then steps past the zero. Val takes the leading number
        ' and returns 0 for empty text.
        While Comm.RxBuffer(Comm.RxIndex) > 0
            strTemp += Chr(Comm.RxBuffer(Comm.RxIndex))
            Comm.RxIndex += 1
        End While
        Comm.RxIndex += 1

        Return Val(strTemp)

    End Function

    Public Shared Function ParseHourData() As UInt16

        Dim strTemp As String = ""

        ' Always exactly four ASCII digits with no terminator, read as an HHMM number: "0930"
        ' gives 930.
        strTemp += Chr(Comm.RxBuffer(Comm.RxIndex))
        strTemp += Chr(Comm.RxBuffer(Comm.RxIndex + 1))
        strTemp += Chr(Comm.RxBuffer(Comm.RxIndex + 2))
        strTemp += Chr(Comm.RxBuffer(Comm.RxIndex + 3))

        Comm.RxIndex += 4

        Return Val(strTemp)

    End Function

    Public Shared Function ParseStringData() As String

        Dim stringtemp As String = ""

        ' Zero-terminated like ParseDecimalData, except that each "&" is doubled, so "A&B" becomes
        ' "A&&B".
        While Comm.RxBuffer(Comm.RxIndex) > 0
            stringtemp += Chr(Comm.RxBuffer(Comm.RxIndex))
            If Chr(Comm.RxBuffer(Comm.RxIndex)) = "&" Then
                stringtemp += Chr(Comm.RxBuffer(Comm.RxIndex))
            End If
            Comm.RxIndex += 1
        End While
        Comm.RxIndex += 1

        Return stringtemp

    End Function

    ''' <summary>
    ''' Twelve ASCII digits, two each of year, month, day, hour, minute and second, rebuilt as
    ''' MM/DD/YY hh:mm:ss and parsed as such, whatever the culture.
    ''' </summary>
    Public Shared Function ParseYMDHMSdata() As Date

        Dim DateString As String = Chr(Comm.RxBuffer(Comm.RxIndex + 2)) + Chr(Comm.RxBuffer(Comm.RxIndex + 3)) + "/" & _
                                   Chr(Comm.RxBuffer(Comm.RxIndex + 4)) + Chr(Comm.RxBuffer(Comm.RxIndex + 5)) + "/" & _
                                   Chr(Comm.RxBuffer(Comm.RxIndex)) + Chr(Comm.RxBuffer(Comm.RxIndex + 1))

        Dim TimeString As String = Chr(Comm.RxBuffer(Comm.RxIndex + 6)) + Chr(Comm.RxBuffer(Comm.RxIndex + 7)) + ":" & _
                                   Chr(Comm.RxBuffer(Comm.RxIndex + 8)) + Chr(Comm.RxBuffer(Comm.RxIndex + 9)) + ":" & _
                                   Chr(Comm.RxBuffer(Comm.RxIndex + 10)) + Chr(Comm.RxBuffer(Comm.RxIndex + 11))

        Comm.RxIndex += 12

        Return Date.ParseExact(DateString + " " + TimeString, "MM/dd/yy HH:mm:ss", Globalization.CultureInfo.InvariantCulture)

    End Function

End Class
