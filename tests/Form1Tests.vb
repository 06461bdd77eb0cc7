' Runs Form1 as the program does, on the DirectSound stand-in, with capture source files made here.
Public Class Form1Tests
	Implements IDisposable

	''' <summary>
	''' Each temp file later gets 600000 random bytes, which the stub captures as the device's
	''' signal.
	''' </summary>
	Private ReadOnly sources As String() = {Path.GetTempFileName(), Path.GetTempFileName()}
	Private ReadOnly wave As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".wav")
	Private ReadOnly form As directSoundRec.Form1

	Public Sub New()
		' The fixed seed makes the capture data the same on every run.
		Dim random As New Random(7)
		For Each source As String In sources
			Dim bytes(599999) As Byte
			random.NextBytes(bytes)
			File.WriteAllBytes(source, bytes)
		Next
		' The setting must be in place before Form1 is built, so that the stub's device list holds
		' these two files.
		Environment.SetEnvironmentVariable("DIRECTSOUND_CAPTURE", String.Join(Path.PathSeparator, sources))
		form = New directSoundRec.Form1()
		form.Show()
		Application.DoEvents()
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		form.Dispose()
		For Each f As String In sources
			File.Delete(f)
		Next
		File.Delete(wave)
	End Sub

	' Clicks Rec and answers the modal save dialog with Save (and the file name) or Cancel.
	Private Sub ClickRec(ByVal save As Boolean)
		form.SaveD.FileName = wave
		Dim answered As Boolean = False
		' A Windows Forms timer ticks on the UI thread, so it still fires while Rec's click
		' handler is blocked in the modal save dialog's message loop; any open form other than the
		' main one is taken to be that dialog.
		Dim answer As New Timer With {.Interval = 500}
		AddHandler answer.Tick, Sub()
									For Each dialog As Form In Application.OpenForms
										If dialog IsNot form Then
											answer.Stop()
											answered = True
											If save Then dialog.AcceptButton.PerformClick() Else dialog.CancelButton.PerformClick()
											Exit For
										End If
									Next
								End Sub
		answer.Start()
		form.Rec.PerformClick()
		' The click returns only after the dialog closes, so answered is already final here.
		Assert.True(answered, "no save dialog")
	End Sub

	<Fact>
	Public Sub StartListsEveryCaptureDeviceWithTheFirstSelected()
		Assert.Equal({Path.GetFileName(sources(0)), Path.GetFileName(sources(1))}, form.ComboBox1.Items.Cast(Of String)())
		Assert.Equal(0, form.ComboBox1.SelectedIndex)
	End Sub

	' The second case fills the 16-chunk circular buffer (2 s) and goes on past its end; the third
	' closes the window instead of pressing Stop.
	<Theory>
	<InlineData(8000, 1, 8, 1200, False)>
	<InlineData(44100, 2, 16, 2600, False)>
	<InlineData(11025, 2, 8, 700, True)>
	Public Sub RecordWritesTheSecondDeviceAsACompleteWave(ByVal rate As Integer, ByVal channels As Short, ByVal bits As Short, ByVal milliseconds As Integer, ByVal close As Boolean)
		form.ComboBox1.SelectedIndex = 1
		form.GroupBox1.Controls.Cast(Of RadioButton)().Single(Function(r) r.Text = rate.ToString()).Checked = True
		form.canali1.Checked = (channels = 1)
		form.canali2.Checked = (channels = 2)
		form.bit1.Checked = (bits = 8)
		form.bit2.Checked = (bits = 16)
		ClickRec(True)
		Dim clock As Stopwatch = Stopwatch.StartNew()
		' Messages are pumped while waiting, so the form's own event handling keeps running during
		' the recording.
		Do While clock.ElapsedMilliseconds < milliseconds
			Application.DoEvents()
			Threading.Thread.Sleep(20)
		Loop
		If close Then form.Close() Else form.stopRec.PerformClick()

		Assert.True(form.Rec.Enabled)
		Dim bytes As Byte() = File.ReadAllBytes(wave)
		Dim header As New BinaryReader(New MemoryStream(bytes))
		' For example, 2 channels at 16 bits give 4 bytes per frame, and a byte rate of 44100 × 4
		' = 176400.
		Dim blockAlign As Short = channels * bits \ 8
		Assert.Equal("RIFF", New String(header.ReadChars(4)))
		Assert.Equal(bytes.Length - 8, header.ReadInt32())
		Assert.Equal("WAVEfmt ", New String(header.ReadChars(8)))
		Assert.Equal(16, header.ReadInt32())
		Assert.Equal({1S, channels}, {header.ReadInt16(), header.ReadInt16()})
		Assert.Equal({rate, rate * blockAlign}, {header.ReadInt32(), header.ReadInt32()})
		Assert.Equal({blockAlign, bits}, {header.ReadInt16(), header.ReadInt16()})
		Assert.Equal("data", New String(header.ReadChars(4)))
		Dim size As Integer = header.ReadInt32()
		' The header takes 44 bytes, so the data chunk must run to the end of the file.
		Assert.Equal(bytes.Length - 44, size)
		Assert.True(size > 0 AndAlso size Mod blockAlign = 0, "data size " & size)
		' The stub captures the source bytes in order, so the data must equal the start of the
		' second file; 2600 ms at 176400 bytes per second is about 458640 bytes, still short of
		' 600000, so no zero fill is expected.
		Assert.Equal(File.ReadAllBytes(sources(1)).Take(size), bytes.Skip(44))
	End Sub

	<Fact>
	Public Sub CancelledSaveRecordsNothing()
		ClickRec(False)
		Assert.True(form.Rec.Enabled)
		Assert.False(form.stopRec.Enabled)
		Assert.False(File.Exists(wave))
	End Sub

End Class
