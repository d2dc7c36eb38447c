' Connects a graphics tablet through VBTablet and turns its packets into events. Initialize must
' run first: it creates a 500 ms timer, opens a tablet context bound to the sender's window handle
' and splits the output extent into two zones. Every packet raises ArrivePacket with a pressure
' coefficient and ArriveInfo with the raw values. While split mode is set, the first pressed
' packet also stores its position and starts the timer, whose tick maps that position through one
' of two grids of Functions and raises PerformFunction.
Imports VBTablet
Imports System.Drawing
Public Class Wacom
	Private WithEvents mTimer As System.Windows.Forms.Timer = Nothing
	''' <summary>
	''' 4 rows by 3 columns, indexed (row, column); used for points right of half the output width.
	''' </summary>
	Private TabletMatrix_Left(,) As Functions = {{Functions.AddFrame, Functions.Color, Functions.Crop}, {Functions.Effect, Functions.MasCrop, Functions.Rotate}, {Functions.Text, Functions.OpenInPhSh, Functions.Paint}, {Functions.Split, Functions.Spread, Functions.None}}
	Private LeftMatrixLocation As New Point, LeftMatrixSize As New Size
	''' <summary>
	''' 3 rows by 4 columns; used for points left of half the output width with Y under half the
	''' output height.
	''' </summary>
	Private TabletMatrix_Bottom(,) As Functions = {{Functions.AddFrame, Functions.Color, Functions.Crop, Functions.Effect}, {Functions.MasCrop, Functions.Rotate, Functions.Text, Functions.OpenInPhSh}, {Functions.Paint, Functions.Split, Functions.Spread, Functions.None}}
	Private BottomMatrixLocation As New Point, BottomMatrixSize As New Size
	Private isSplit As Boolean = False
	Private WithEvents Tablet As Tablet = Nothing
	Private DrawPress, tX, tY As Integer
	Public AltitudeVal, AzimuthVal As Integer
	Public Sub Initialize(ByRef sender As Object)
		mTimer = New System.Windows.Forms.Timer
		mTimer.Enabled = False
		mTimer.Interval = 500
		isSplit = False

		' A failure creating the device or context exits before the zone sizes are set, so they
		' stay at zero.
		If Tablet Is Nothing Then
			Try
				Dim ATabletDevice As New VBTablet.TabletDevice
				InitTablet(sender)
			Catch ex As Exception
				Exit Sub
			End Try
		End If

		' Example: an extent of 1000 by 800 gives one zone at X 500, Y 0 of size 500 by 800, and
		' another at X 0, Y 400 of size 500 by 400.
		LeftMatrixLocation.X = Tablet.Context.OutputExtentX / 2
		LeftMatrixLocation.Y = 0
		LeftMatrixSize.Width = Tablet.Context.OutputExtentX - LeftMatrixLocation.X
		LeftMatrixSize.Height = Tablet.Context.OutputExtentY - LeftMatrixLocation.Y
		BottomMatrixLocation.X = 0
		BottomMatrixLocation.Y = Tablet.Context.OutputExtentY / 2
		BottomMatrixSize.Width = LeftMatrixLocation.X - BottomMatrixLocation.X
		BottomMatrixSize.Height = Tablet.Context.OutputExtentY - BottomMatrixLocation.Y
	End Sub					'...end Initialize
	Public Sub Close(ByRef sender As Object)
		If Not Tablet Is Nothing Then
			Tablet.Context.Enabled = False
		End If
	End Sub
	Public Function isConnected() As Boolean
		If Not Tablet Is Nothing Then
			Try
				Return Tablet.Connected
			Catch ex As Exception
				Return False
			End Try
		Else
			Return False
		End If
	End Function					'...end isConnected
	Private Sub InitTablet(ByRef sender As Object)
		Tablet = New Tablet
		Tablet.UnavailableIsError = False
		If Not Tablet.Context.hCtx.Equals(IntPtr.Zero) Then Tablet.Context.Reposition(True)
		Tablet.AddContext("FirstContext", False)
		Tablet.SelectContext("FirstContext")
		' sender is late bound and must expose a Handle; that window receives the tablet messages.
		Tablet.hWnd = sender.Handle
		Tablet.Connected = True
		Tablet.Context.QueueSize = 32
		Tablet.Context.Enabled = True
	End Sub

	Public Sub SetSplit()
		If Tablet Is Nothing Then Exit Sub
		' The system extent becomes twice the output extent; RemoveSplit sets the two equal again.
		Tablet.Context.SysExtentX = Tablet.Context.OutputExtentX * 2
		Tablet.Context.SysExtentY = Tablet.Context.OutputExtentY * 2
		Tablet.Context.Update()
		isSplit = True
	End Sub					'...end SetSplit
	Public Sub RemoveSplit()
		If Tablet Is Nothing Then Exit Sub
		Tablet.Context.SysExtentX = Tablet.Context.OutputExtentX
		Tablet.Context.SysExtentY = Tablet.Context.OutputExtentY
		Tablet.Context.Update()
		isSplit = False
	End Sub					'...end RemoveSplit
	Private Sub Tablet_PacketArrival(ByRef ContextHandle As IntPtr, ByRef Cursor As Integer, ByRef X As Integer, ByRef Y As Integer, ByRef Z As Integer, ByRef Buttons As Integer, ByRef NormalPressure As Integer, ByRef TangentPressure As Integer, ByRef Azimuth As Integer, ByRef Altitude As Integer, ByRef Twist As Integer, ByRef Pitch As Integer, ByRef Roll As Integer, ByRef Yaw As Integer, ByRef PacketSerial As Integer, ByRef PacketTime As Integer) Handles Tablet.PacketArrival
		Dim DrawPressCoef As Single
		' Example: a pressure range of 0 to 1023 and a pressure of 512 give about 1.0, and full
		' pressure about 2; a zero range gives 1.
		If (Tablet.Device.NormalPressure.Max(False) - Tablet.Device.NormalPressure.Min(False)) > 0 Then DrawPressCoef = (2 * CDbl(NormalPressure)) / (Tablet.Device.NormalPressure.Max(False) - Tablet.Device.NormalPressure.Min(False)) Else DrawPressCoef = 1
		AltitudeVal = Altitude
		AzimuthVal = Azimuth
		RaiseEvent ArrivePacket(X, Y, DrawPressCoef)
		' Only the first pressed packet while the timer is idle stores a position; later ones are
		' ignored until the tick disables the timer.
		If isSplit And (NormalPressure > 0) And (mTimer.Enabled = False) Then
			tX = X : tY = Y
			mTimer.Enabled = True
		End If
		RaiseEvent ArriveInfo(ContextHandle, Cursor, X, Y, Z, Buttons, NormalPressure, TangentPressure, Azimuth, Altitude, Twist, Pitch, Roll, Yaw, PacketSerial, PacketTime)
	End Sub					'...end Tablet_PacketArrival

	Public Delegate Sub ArrivePacketEventHandler(ByVal X As Integer, ByVal Y As Integer, ByVal PressCoef As Single)
	Public Event ArrivePacket As ArrivePacketEventHandler

	Public Delegate Sub PerformFunctionEventHandler(ByVal SelectedFunction As Functions)
	Public Event PerformFunction As PerformFunctionEventHandler

	Public Delegate Sub ArriveInfoEventHandler(ByRef ContextHandle As IntPtr, ByRef Cursor As Integer, ByRef X As Integer, ByRef Y As Integer, ByRef Z As Integer, ByRef Buttons As Integer, ByRef NormalPressure As Integer, ByRef TangentPressure As Integer, ByRef Azimuth As Integer, ByRef Altitude As Integer, ByRef Twist As Integer, ByRef Pitch As Integer, ByRef Roll As Integer, ByRef Yaw As Integer, ByRef PacketSerial As Integer, ByRef PacketTime As Integer)
	Public Event ArriveInfo As ArriveInfoEventHandler
	Public Function IsInverted() As Boolean
		Return Tablet.Context.CursorIsInverted
	End Function					'...end IsInverted
	Private Function ChoseFunction(ByVal X As Integer, ByVal Y As Integer) As Functions
		' A zero-size zone makes the division fail; any error yields
		' None.
		On Error GoTo ERR_HANDLER
		Dim i, j, n, m As Integer
		ChoseFunction = Functions.None
		' Points exactly on a zone boundary match neither branch and yield None.
		If (X > LeftMatrixLocation.X) And (Y > LeftMatrixLocation.Y) Then
			m = TabletMatrix_Left.GetLength(1)
			n = TabletMatrix_Left.GetLength(0)
			' The quotient is truncated, so points on the far edge can
			' reach m or n; the bounds check then leaves None.
			i = (m * (X - LeftMatrixLocation.X)) \ LeftMatrixSize.Width
			' Row 0 is at the largest Y and rows grow as Y falls. Example with extent 1000 by 800:
			' X 900, Y 700 gives i = 3*400\500 = 2 and j = 4*100\800 = 0, so Crop.
			j = (n * (Tablet.Context.OutputExtentY - Y - LeftMatrixLocation.Y)) \ LeftMatrixSize.Height
			If (i < m) And (j < n) Then ChoseFunction = TabletMatrix_Left(j, i)
		ElseIf (X < LeftMatrixLocation.X) And (X > BottomMatrixLocation.X) And (Y < BottomMatrixLocation.Y) Then
			m = TabletMatrix_Bottom.GetLength(1)
			n = TabletMatrix_Bottom.GetLength(0)
			i = (m * (X - BottomMatrixLocation.X)) \ BottomMatrixSize.Width
			' Rows count down from the Y midpoint: X 100, Y 300 gives i = 4*100\500 = 0 and j =
			' 3*100\400 = 0, so AddFrame; Y 50 gives j = 2, so Paint.
			j = (n * (BottomMatrixLocation.Y - Y)) \ BottomMatrixSize.Height
			If (i < m) And (j < n) Then ChoseFunction = TabletMatrix_Bottom(j, i)
		End If
		Exit Function
ERR_HANDLER: ChoseFunction = Functions.None
	End Function					'...end ChoseFunction
	Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mTimer.Tick
		' Disabled first so each start yields one PerformFunction and a new press can start the
		' timer again.
		mTimer.Enabled = False
		RaiseEvent PerformFunction(ChoseFunction(tX, tY))
	End Sub					'...end mTimer_Tick
End Class					'...end Wacom
