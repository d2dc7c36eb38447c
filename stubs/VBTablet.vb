' Stand-in for the VBTablet WinTab wrapper (VBTablet.dll), which drives a Wacom tablet: neither the library nor a tablet is to be had here. It lets Wacom.vb run with no device; RaisePacket feeds it pen packets.
Namespace Global.VBTablet

    ''' <summary>
    ''' The tablet connection: named contexts, one selected, and the PacketArrival event.
    ''' </summary>
    Public Class Tablet

        Public Event PacketArrival(ByRef ContextHandle As IntPtr, ByRef Cursor As Integer, ByRef X As Integer, ByRef Y As Integer, ByRef Z As Integer, ByRef Buttons As Integer, ByRef NormalPressure As Integer, ByRef TangentPressure As Integer, ByRef Azimuth As Integer, ByRef Altitude As Integer, ByRef Twist As Integer, ByRef Pitch As Integer, ByRef Roll As Integer, ByRef Yaw As Integer, ByRef PacketSerial As Integer, ByRef PacketTime As Integer)

        Private Shared lastHandle As Integer = 0

        Private contexts As New Dictionary(Of String, TabletContext)(StringComparer.OrdinalIgnoreCase)
        Private m_context As New TabletContext
        Private m_connected As Boolean = False
        Private packetSerial As Integer = 0

        Public Property hWnd As IntPtr
        Public Property UnavailableIsError As Boolean = True
        Public ReadOnly Property Device As New TabletDevice

        ''' <summary>
        ''' The selected context; before any SelectContext, the default one.
        ''' </summary>
        Public ReadOnly Property Context As TabletContext
            Get
                Return m_context
            End Get
        End Property

        ''' <summary>
        ''' Connecting opens the selected context and gives it a handle; disconnecting closes it.
        ''' </summary>
        Public Property Connected As Boolean
            Get
                Return m_connected
            End Get
            Set(ByVal value As Boolean)
                If value And Not m_connected Then
                    lastHandle += 1
                    m_context.hCtx = New IntPtr(lastHandle)
                ElseIf Not value Then
                    m_context.hCtx = IntPtr.Zero
                End If
                m_connected = value
            End Set
        End Property

        Public Sub AddContext(ByVal name As String, ByVal isSystemContext As Boolean)
            If contexts.ContainsKey(name) Then Throw New ArgumentException("Context " & name & " already exists.")
            contexts.Add(name, New TabletContext)
        End Sub

        Public Sub SelectContext(ByVal name As String)
            If Not contexts.ContainsKey(name) Then Throw New ArgumentException("No context named " & name & ".")
            m_context = contexts(name)
        End Sub

        ''' <summary>
        ''' Delivers one pen packet as the tablet would: only while connected and the selected
        ''' context is enabled. Serial and time are filled in here. Returns whether it was delivered.
        ''' </summary>
        Public Function RaisePacket(ByVal X As Integer, ByVal Y As Integer, ByVal NormalPressure As Integer, Optional ByVal Buttons As Integer = 0, Optional ByVal Cursor As Integer = 0, Optional ByVal Z As Integer = 0, Optional ByVal TangentPressure As Integer = 0, Optional ByVal Azimuth As Integer = 0, Optional ByVal Altitude As Integer = 0, Optional ByVal Twist As Integer = 0, Optional ByVal Pitch As Integer = 0, Optional ByVal Roll As Integer = 0, Optional ByVal Yaw As Integer = 0) As Boolean
            If Not (m_connected And m_context.Enabled) Then Return False
            packetSerial += 1
            Dim serial As Integer = packetSerial
            Dim time As Integer = Environment.TickCount
            Dim handle As IntPtr = m_context.hCtx
            RaiseEvent PacketArrival(handle, Cursor, X, Y, Z, Buttons, NormalPressure, TangentPressure, Azimuth, Altitude, Twist, Pitch, Roll, Yaw, serial, time)
            Return True
        End Function

        ''' <summary>
        ''' A tablet context: its input (system) and output extents and its queue.
        ''' </summary>
        Public Class TabletContext
            Public Property hCtx As IntPtr = IntPtr.Zero
            Public Property Enabled As Boolean
            Public Property QueueSize As Integer = 8
            Public Property OutputExtentX As Integer
            Public Property OutputExtentY As Integer
            Public Property SysExtentX As Integer
            Public Property SysExtentY As Integer
            ''' <summary>True while the pen's eraser end is used.</summary>
            Public Property CursorIsInverted As Boolean

            ' The extents start as the screen's, as for a context that maps the tablet onto it.
            Public Sub New()
                Try
                    Dim b As Rectangle = Screen.PrimaryScreen.Bounds
                    OutputExtentX = b.Width : OutputExtentY = b.Height
                Catch ex As Exception
                End Try
                SysExtentX = OutputExtentX : SysExtentY = OutputExtentY
            End Sub

            ''' <summary>Moves the context to the top of the overlap order (the only context here).</summary>
            Public Sub Reposition(ByVal toTop As Boolean)
            End Sub

            ''' <summary>Applies changed settings to the driver; with no driver they take effect as set.</summary>
            Public Sub Update()
            End Sub
        End Class

    End Class

    ''' <summary>
    ''' The tablet device and the ranges of its axes.
    ''' </summary>
    Public Class TabletDevice
        Public ReadOnly Property NormalPressure As New Axis(0, 1023)

        Public Class Axis
            Private m_min, m_max As Integer

            Public Sub New(ByVal minimum As Integer, ByVal maximum As Integer)
                m_min = minimum : m_max = maximum
            End Sub

            ' The flag picks no other range here: the stand-in has one range per axis.
            Public Function Max(ByVal normalized As Boolean) As Integer
                Return m_max
            End Function

            Public Function Min(ByVal normalized As Boolean) As Integer
                Return m_min
            End Function
        End Class
    End Class

End Namespace
