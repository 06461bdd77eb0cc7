Imports System.Threading
Imports Microsoft.DirectX.DirectSound
Imports System.IO

Public Class Form1
    Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	Private th As New Thread(AddressOf saveOnNotification)
	Public PositionNotify(nNotification) As BufferPositionNotify
	Public appNotify As Notify
	Public NotificationEvent As AutoResetEvent = Nothing
	Private captureBufferSize, notifySize As Integer
	Public NextCaptureOffset As Integer = 0
	'buffer di cattura
	Private cBuff As CaptureBuffer


	'file wave
	Private WaveFile As FileStream = Nothing
	Private Writer As BinaryWriter = Nothing
	Private DataSize As Integer = 0


	'variabile per determinare se è stata premuto il pulsante stop
	Private isRecording As Boolean = False


	'numero di notifiche per il buffer di cattura
	Const nNotification As Integer = 16

	Private deviceGuids() As Guid

	Private Sub Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rec.Click

		Dim bits, chann, frequency As Integer
		Dim recordBuffDesc As CaptureBufferDescription
		Dim recordFormat As WaveFormat
		Dim result As DialogResult


		bits = IIf(bit1.Checked, 8, 16)
		chann = IIf(canali1.Checked, 1, 2)
		If freq1.Checked = True Then frequency = 48000
		If freq2.Checked = True Then frequency = 44100
		If freq3.Checked = True Then frequency = 22050
		If freq4.Checked = True Then frequency = 11025
		If freq5.Checked = True Then frequency = 8000

		Rec.Enabled = False
		stopRec.Enabled = True

		'creazione del device di cattura
		Dim cDevice As New Capture(deviceGuids(ComboBox1.SelectedIndex))

		'creazione del formato input
		recordFormat.BitsPerSample = bits
		recordFormat.Channels = chann
		recordFormat.SamplesPerSecond = frequency
		recordFormat.BlockAlign = recordFormat.Channels * (recordFormat.BitsPerSample / 8)
		recordFormat.AverageBytesPerSecond = recordFormat.BlockAlign * recordFormat.SamplesPerSecond

		recordFormat.FormatTag = WaveFormatTag.Pcm

		'creazione della descrizione del buffer
		recordBuffDesc.Format = recordFormat

		result = SaveD.ShowDialog()

		Select Case result
			Case DialogResult.OK, DialogResult.Yes
				CreateRIFF(SaveD.FileName, recordFormat)

				'----------------------------------------------------
				DataSize = 0
				NextCaptureOffset = 0
				' A chunk is about 1/8 second of audio and never less than 1024 bytes. It is then
				' cut to whole sample frames. For example, 44100 Hz stereo 16-bit gives 176400/8 =
				' 22050, then 22048, so the buffer is 16 * 22048 = 352768 bytes.
				notifySize = IIf(1024 > (recordFormat.AverageBytesPerSecond / 8) _
					, 1024, (recordFormat.AverageBytesPerSecond / 8))
				notifySize -= (notifySize Mod recordFormat.BlockAlign)
				captureBufferSize = notifySize * nNotification


				recordBuffDesc.BufferBytes = captureBufferSize

				cBuff = New CaptureBuffer(recordBuffDesc, cDevice)
				NotificationEvent = New AutoResetEvent(False)

				Dim i As Integer

				For i = 0 To nNotification - 1
					' Each notification fires at the last byte of its chunk. With a chunk of 22048
					' bytes, the offsets are 22047, 44095 and so on up to the end of the buffer.
					PositionNotify(i).Offset = (notifySize * i) + notifySize - 1
					PositionNotify(i).EventNotifyHandle = NotificationEvent.Handle
				Next

				appNotify = New Notify(cBuff)
				appNotify.SetNotificationPositions(PositionNotify, nNotification)

				isRecording = True
				cBuff.Start(True)
				th = New Thread(AddressOf saveOnNotification)
				th.Start()
			Case Else
				Rec.Enabled = True
				stopRec.Enabled = False
		End Select

	End Sub

	Sub CreateRIFF(ByVal filename As String, ByVal inputFormat As WaveFormat)
		Dim formatSize As Int32
		Dim formatTag As Short
		WaveFile = New FileStream(filename, FileMode.Create)
		Writer = New BinaryWriter(WaveFile)
		Dim RIFF_MARKER() As Char = {"R"c, "I"c, "F"c, "F"c}
		Dim FORMAT() As Char = {"W"c, "A"c, "V"c, "E"c}
		Dim FORMAT_MARKER() As Char = {"f"c, "m"c, "t"c, " "c}
		Dim DATA_MARKER() As Char = {"d"c, "a"c, "t"c, "a"c}
		formatTag = WaveFormatTag.Pcm
		formatSize = 16
		Dim file_size As Int32 = 0
		Dim blockAlign As Short = 0

		' This is bytes per frame, the same value as BlockAlign.
		If 8 = inputFormat.BitsPerSample And 1 = inputFormat.Channels Then
			blockAlign = 1
		ElseIf (8 = inputFormat.BitsPerSample And 2 = inputFormat.Channels) Or _
		 (16 = inputFormat.BitsPerSample And 1 = inputFormat.Channels) Then
			blockAlign = 2
		ElseIf 16 = inputFormat.BitsPerSample And 2 = inputFormat.Channels Then
			blockAlign = 4
		End If

		Writer.Write(RIFF_MARKER)
		' This is written as zero and patched in stopRec_Click.
		Writer.Write(file_size)
		Writer.Write(FORMAT)
		Writer.Write(FORMAT_MARKER)
		Writer.Write(formatSize)
		Writer.Write(formatTag)
		Writer.Write(inputFormat.Channels)
		Writer.Write(inputFormat.SamplesPerSecond)
		Writer.Write(inputFormat.AverageBytesPerSecond)
		Writer.Write(blockAlign)
		Writer.Write(inputFormat.BitsPerSample)
		Writer.Write(DATA_MARKER)
		' The data size is written as zero and patched in stopRec_Click.
		Writer.Write(0)
	End Sub

	Private Sub stopRec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stopRec.Click
		cBuff.Stop()
		isRecording = False
		' This wakes saveOnNotification, which blocks on this event between notifications, and waits
		' for it to end, so that only this thread writes the rest of the audio and the header.
		NotificationEvent.Set()
		th.Join()
		' Remaining audio is saved first so DataSize is final before the header is patched.
		saveRecord()
		' Offset 4 holds the RIFF size, which is the data bytes plus the 36 header bytes after
		' that field.
		Writer.Seek(4, SeekOrigin.Begin)
		Writer.Write(DataSize + 36)
		' Offset 40 holds the data chunk size in the 44-byte header.
		Writer.Seek(40, SeekOrigin.Begin)
		Writer.Write(DataSize)
		Writer.Close()
		Writer = Nothing
		WaveFile = Nothing
		Rec.Enabled = True
		stopRec.Enabled = False
	End Sub

	Sub saveOnNotification()
		Do While (isRecording = True)
			'aspetta la notifica
			NotificationEvent.WaitOne(Timeout.Infinite, True)
			saveRecord()
		Loop
	End Sub

	Sub saveRecord()
		Dim arrayByte As Byte() = Nothing


		Dim capPos, readPos As Integer

		cBuff.GetCurrentPosition(capPos, readPos)
		' This is the distance from the last copied byte to the read position, wrapped around the
		' circular buffer.
		readPos -= NextCaptureOffset
		If readPos < 0 Then
			readPos += captureBufferSize
		End If

		' While recording only whole chunks are copied, and a result of 0 means no full chunk is
		' ready yet. After Stop the last part of a chunk is copied too.
		If isRecording Then readPos -= (readPos Mod notifySize)

		If 0 = readPos Then
			Exit Sub
		End If

		arrayByte = CType(cBuff.Read(NextCaptureOffset, GetType(System.Byte), LockFlag.None, readPos), Byte())

		'scrive il contenuto in un file
		Writer.Write(arrayByte, 0, arrayByte.Length)
		DataSize += arrayByte.Length
		NextCaptureOffset += arrayByte.Length
		' This keeps the offset inside the circular buffer.
		NextCaptureOffset = (NextCaptureOffset Mod captureBufferSize)

	End Sub


	Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim devices As New CaptureDevicesCollection
		ReDim deviceGuids(devices.Count)
		Dim index As Integer
		For Each device As DeviceInformation In devices
			ComboBox1.Items.Add(device.Description)
			' deviceGuids uses the same order as ComboBox1, so SelectedIndex picks the matching device.
			deviceGuids(index) = device.DriverGuid
			index = index + 1
		Next
		If devices.Count > 0 Then ComboBox1.SelectedIndex = 0 Else Rec.Enabled = False
	End Sub

	Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
		' Closing while recording stops it as Stop does, so the file is completed and
		' saveOnNotification ends.
		If isRecording Then stopRec_Click(sender, e)
	End Sub

End Class
