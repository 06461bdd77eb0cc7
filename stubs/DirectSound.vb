' Stand-in for the Managed DirectX DirectSound capture device, which these machines don't have.
' Its devices are the files named in the DIRECTSOUND_CAPTURE setting (separated by the path
' separator), each capturing the file's bytes in real time, then zeros; unset, one silent device.
Imports System.IO
Imports System.Threading
Imports Microsoft.Win32.SafeHandles

Namespace Microsoft.DirectX.DirectSound

	Public Enum WaveFormatTag As Short
		Pcm = 1
	End Enum

	Public Enum LockFlag
		None = 0
	End Enum

	Public Structure WaveFormat
		Public FormatTag As WaveFormatTag
		Public Channels As Short
		Public SamplesPerSecond As Integer
		Public AverageBytesPerSecond As Integer
		Public BlockAlign As Short
		Public BitsPerSample As Short
	End Structure

	Public Structure CaptureBufferDescription
		Public Format As WaveFormat
		Public BufferBytes As Integer
	End Structure

	Public Structure BufferPositionNotify
		Public Offset As Integer
		Public EventNotifyHandle As IntPtr
	End Structure

	Public Structure DeviceInformation
		Public Description As String
		Public DriverGuid As Guid
		Friend SourceFile As String
	End Structure

	Public Class CaptureDevicesCollection
		Inherits List(Of DeviceInformation)

		Public Sub New()
			Dim setting As String = Environment.GetEnvironmentVariable("DIRECTSOUND_CAPTURE")
			Dim files As String() = If(String.IsNullOrEmpty(setting), {CStr(Nothing)}, _
				setting.Split({Path.PathSeparator}, StringSplitOptions.RemoveEmptyEntries))
			For Each f As String In files
				Dim d As DeviceInformation
				d.Description = If(f Is Nothing, "Silence", Path.GetFileName(f))
				d.DriverGuid = New Guid(Count + 1, 0, 0, New Byte(7) {})
				d.SourceFile = f
				Add(d)
			Next
		End Sub
	End Class

	Public Class Capture
		Friend ReadOnly SourceFile As String

		Public Sub New(ByVal driverGuid As Guid)
			Dim found As DeviceInformation = New CaptureDevicesCollection().Find(Function(d) d.DriverGuid = driverGuid)
			If found.Description Is Nothing Then Throw New ArgumentException("No capture device " & driverGuid.ToString())
			SourceFile = found.SourceFile
		End Sub
	End Class

	Public Class CaptureBuffer
		Private ReadOnly format As WaveFormat
		Private ReadOnly data As Byte()
		Private ReadOnly device As Capture
		Private ReadOnly notifications As New Dictionary(Of Integer, EventWaitHandle)
		Private position As Integer
		Private running As Boolean

		Public Sub New(ByVal description As CaptureBufferDescription, ByVal device As Capture)
			format = description.Format
			data = New Byte(description.BufferBytes - 1) {}
			Me.device = device
		End Sub

		Friend Sub SetNotifications(ByVal positions As BufferPositionNotify(), ByVal count As Integer)
			SyncLock Me
				notifications.Clear()
				For i As Integer = 0 To count - 1
					Dim signal As New EventWaitHandle(False, EventResetMode.AutoReset)
					signal.SafeWaitHandle = New SafeWaitHandle(positions(i).EventNotifyHandle, False)
					notifications(positions(i).Offset) = signal
				Next
			End SyncLock
		End Sub

		Public Sub Start(ByVal looping As Boolean)
			Dim source As Byte() = If(device.SourceFile Is Nothing, New Byte() {}, File.ReadAllBytes(device.SourceFile))
			SyncLock Me
				running = True
			End SyncLock
			Dim filler As New Thread(Sub() Fill(source, looping))
			filler.IsBackground = True
			filler.Start()
		End Sub

		' Captures the whole frames that the format's rate says are due since Start, signalling each
		' notification offset that the fill passes.
		Private Sub Fill(ByVal source As Byte(), ByVal looping As Boolean)
			Dim clock As Stopwatch = Stopwatch.StartNew()
			Dim captured As Long = 0
			Do
				Thread.Sleep(10)
				SyncLock Me
					If Not running Then Exit Do
					Dim due As Long = clock.ElapsedMilliseconds * format.AverageBytesPerSecond \ 1000
					due -= due Mod format.BlockAlign
					Do While running AndAlso captured < due
						data(position) = If(captured < source.Length, source(captured), CByte(0))
						Dim signal As EventWaitHandle = Nothing
						If notifications.TryGetValue(position, signal) Then signal.Set()
						captured += 1
						position = (position + 1) Mod data.Length
						If position = 0 AndAlso Not looping Then running = False
					Loop
				End SyncLock
			Loop
		End Sub

		Public Sub [Stop]()
			SyncLock Me
				running = False
			End SyncLock
		End Sub

		''' <summary>
		''' Both outputs get the same fill position here, whereas real DirectSound reports a capture
		''' cursor that runs ahead of the read cursor, and only data up to the read cursor is safe
		''' to read.
		''' </summary>
		Public Sub GetCurrentPosition(ByRef capturePosition As Integer, ByRef readPosition As Integer)
			SyncLock Me
				capturePosition = position
				readPosition = position
			End SyncLock
		End Sub

		''' <summary>
		''' The returnedDataType and flag arguments are ignored, and a Byte array of count bytes
		''' always comes back, where Managed DirectX returns elements of the requested type.
		''' </summary>
		Public Function Read(ByVal offset As Integer, ByVal returnedDataType As Type, ByVal flag As LockFlag, ByVal count As Integer) As Array
			Dim bytes(count - 1) As Byte
			SyncLock Me
				For i As Integer = 0 To count - 1
					bytes(i) = data((offset + i) Mod data.Length)
				Next
			End SyncLock
			Return bytes
		End Function
	End Class

	Public Class Notify
		Private ReadOnly buffer As CaptureBuffer

		Public Sub New(ByVal buffer As CaptureBuffer)
			Me.buffer = buffer
		End Sub

		Public Sub SetNotificationPositions(ByVal positions As BufferPositionNotify(), ByVal count As Integer)
			buffer.SetNotifications(positions, count)
		End Sub
	End Class

End Namespace
