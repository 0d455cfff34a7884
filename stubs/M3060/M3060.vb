' Stand-in for the M3060 SDK, the scale indicator's own library (a device that is not on this
' machine). It has only the members the program calls. The gross weight is read from the text file
' that the environment variable M3060_WEIGHT_FILE names (a number; 0 when unset, the last reading while
' the file is being rewritten), so a tester can change it while the program runs; net, tare, zero,
' hold and motion are worked out here.
Namespace M3060.Weighing

    Public Class ScaleDevice
        Public Enum VALUE_TYPE
            VT_GROSS
            VT_NET
            VT_TARE
        End Enum

        Public Class WeightData
            Public OverLoad As Boolean
            Public UnderLoad As Boolean
            Public Motion As Boolean
            Public HoldEnabled As Boolean
            Public CurrentUnitOfMeasure As Integer
            Public ActiveValueType As VALUE_TYPE
            Public HighResolutionGross As Double
            Public HighResolutionNet As Double
        End Class

        Public Class UpdateEventArgs
            Inherits EventArgs
            Public RequestData As New WeightData
        End Class

        Public Class TareRequestEventArgs
            Inherits EventArgs
            Public Tare As Double
        End Class

        Public Delegate Sub UpdateDelegate(ByVal sender As Object, ByVal e As UpdateEventArgs)
        Public Event UpdateEvent As EventHandler(Of UpdateEventArgs)
        Public Event TareCompleteEvent As EventHandler(Of TareRequestEventArgs)

        Public ReadOnly Property Capacity As Double
            Get
                Return 100000
            End Get
        End Property

        Private ZeroOffset As Double
        Private Tare As Double
        Private Hold As Boolean
        Private ActiveType As VALUE_TYPE = VALUE_TYPE.VT_GROSS
        Private LastRaw As Double
        Private ReadOnly Ticker As Threading.Timer

        Public Sub New()
            Ticker = New Threading.Timer(AddressOf Tick, Nothing, 250, 250)
        End Sub

        Public Function GetUnitName(ByVal unit As Integer) As String
            Return If(unit = 1, "kg", "lb")
        End Function

        Private LastReading As Double

        Private Function RawWeight() As Double
            Dim value As Double
            Try
                Using Reader As New IO.StreamReader(New IO.FileStream(Environment.GetEnvironmentVariable("M3060_WEIGHT_FILE"), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
                    If Double.TryParse(Reader.ReadToEnd().Trim(), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, value) Then LastReading = value
                End Using
            Catch
            End Try
            Return LastReading
        End Function

        Private Function Gross() As Double
            Return RawWeight() - ZeroOffset
        End Function

        ''' <summary>Tares the gross weight and shows net; a second request while in tare clears it.</summary>
        Public Sub RequestTare()
            SyncLock Me
                If ActiveType = VALUE_TYPE.VT_GROSS OrElse Tare = 0 Then
                    Tare = Gross()
                    ActiveType = VALUE_TYPE.VT_NET
                Else
                    Tare = 0
                    ActiveType = VALUE_TYPE.VT_GROSS
                End If
            End SyncLock
            RaiseEvent TareCompleteEvent(Me, New TareRequestEventArgs With {.Tare = Tare})
        End Sub

        ''' <summary>Zeroes the scale when no tare is in force.</summary>
        Public Sub RequestZero()
            SyncLock Me
                If Tare = 0 Then ZeroOffset = RawWeight()
            End SyncLock
        End Sub

        Public Sub RequestHold()
            Hold = Not Hold
        End Sub

        Public Sub CycleActiveType()
            SyncLock Me
                ActiveType = CType((ActiveType + 1) Mod 3, VALUE_TYPE)
            End SyncLock
        End Sub

        Private Sub Tick(ByVal state As Object)
            Dim e As New UpdateEventArgs
            Dim raw As Double = RawWeight()
            SyncLock Me
                With e.RequestData
                    .HighResolutionGross = raw - ZeroOffset
                    .HighResolutionNet = .HighResolutionGross - Tare
                    .ActiveValueType = ActiveType
                    .HoldEnabled = Hold
                    .Motion = (raw <> LastRaw)
                    .OverLoad = .HighResolutionGross > Capacity
                    .UnderLoad = .HighResolutionGross < -Capacity / 50
                End With
                LastRaw = raw
            End SyncLock
            Try
                RaiseEvent UpdateEvent(Me, e)
            Catch
            End Try
        End Sub
    End Class

End Namespace

Namespace M3060.Controls

    ''' <summary>The indicator's weight display: unit and gross/net/tare on top, the weight below.</summary>
    Public Class WeightDisplayControl
        Inherits UserControl

        Private _uom As String = "", _gtn As String = "", _weight As String = "0"
        Private _motion As Boolean

        Public Sub New()
            DoubleBuffered = True
            BackColor = Color.White
        End Sub

        Public Property UOM As String
            Get
                Return _uom
            End Get
            Set(ByVal value As String)
                _uom = value
                Invalidate()
            End Set
        End Property

        Public Property GTN As String
            Get
                Return _gtn
            End Get
            Set(ByVal value As String)
                _gtn = value
                Invalidate()
            End Set
        End Property

        Public Property Motion As Boolean
            Get
                Return _motion
            End Get
            Set(ByVal value As Boolean)
                _motion = value
                Invalidate()
            End Set
        End Property

        Public Property WeightString As String
            Get
                Return _weight
            End Get
            Set(ByVal value As String)
                _weight = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Using small As New Font("Arial", 16, FontStyle.Bold), large As New Font("Arial", 72, FontStyle.Bold)
                e.Graphics.DrawString(_gtn & "  " & _uom & If(_motion, "  ~", ""), small, Brushes.Black, 4, 4)
                Dim size As SizeF = e.Graphics.MeasureString(_weight, large)
                e.Graphics.DrawString(_weight, large, Brushes.Black, Width - size.Width - 4, Height - size.Height)
            End Using
        End Sub
    End Class

End Namespace

Namespace M3060.Hardware

    ''' <summary>The indicator's power key; here the F12 key stands for it.</summary>
    Public Class PowerControl
        Implements IMessageFilter
        Public Event PowerKeyPressed As EventHandler

        Public Sub New()
            Application.AddMessageFilter(Me)
        End Sub

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            If m.Msg = &H100 AndAlso CInt(m.WParam) = Keys.F12 Then
                RaiseEvent PowerKeyPressed(Me, EventArgs.Empty)
                Return True
            End If
            Return False
        End Function

        ''' <summary>Powers the indicator off: here the program ends.</summary>
        Public Sub ShutdownIndicator()
            Environment.Exit(0)
        End Sub
    End Class

    Public Class GPIO
        ''' <summary>Switches on the radio's supply; there is none here.</summary>
        Public Shared Sub EnableVoltage_P2()
        End Sub
    End Class

    Public Class DateTimeControl
        ''' <summary>Sets the indicator's clock; the machine's clock is left alone here.</summary>
        Public Shared Sub SetTime(ByVal value As Date)
        End Sub
    End Class

End Namespace

Namespace M3060

    ''' <summary>
    ''' The indicator's notices that its own set-up menu opened and closed; here the F11 key
    ''' opens and closes that menu.
    ''' </summary>
    Public Class Notification
        Implements IMessageFilter
        Public Event MenuEnter As EventHandler
        Public Event MenuExit As EventHandler
        Private MenuOpen As Boolean

        Public Sub New()
            Application.AddMessageFilter(Me)
        End Sub

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            If m.Msg = &H100 AndAlso CInt(m.WParam) = Keys.F11 Then
                MenuOpen = Not MenuOpen
                If MenuOpen Then RaiseEvent MenuEnter(Me, EventArgs.Empty) Else RaiseEvent MenuExit(Me, EventArgs.Empty)
                Return True
            End If
            Return False
        End Function
    End Class

End Namespace
