''' <summary>
''' Runs xUnit facts against the Main form by clicking its buttons and reading its controls. Each
''' test instance gets its own random temporary folder holding two solid-colour pictures and a new
''' Main. The folder is named in WEBCAM_CAMERAS, where the capture driver finds its cameras, and
''' Dispose closes the form and deletes the folder. A modal dialog blocks the click that opens it,
''' so a test arms Answer before the click and a timer then handles the dialog. Saved paths are
''' checked through SaveSetting and GetSetting under WebCam/Settings.
''' </summary>
Public Class MainTests
    Implements IDisposable

    ''' <summary>
    ''' Field initializers run before the constructor body, so the folder and the form exist before
    ''' WEBCAM_CAMERAS is set. The driver rereads the variable on every call, so Main still sees the
    ''' folder when Open runs Load.
    ''' </summary>
    Private ReadOnly cameras As String = NewFolder()
    Private form As New Main()

    Public Sub New()
        Environment.SetEnvironmentVariable("WEBCAM_CAMERAS", cameras)
        ' Cameras are sorted ordinally, so Camera A (red) is index 0 and Camera B (blue) is index
        ' 1. Tests tell which camera is previewed by the colour at pixel (1,1).
        Picture("Camera A", Color.Red)
        Picture("Camera B", Color.Blue)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        IO.Directory.Delete(cameras, True)
    End Sub

    Private Shared Function NewFolder() As String
        ' A random name keeps every instance's pictures apart from any other's.
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' The file name without its extension becomes the camera's description, so name is the text
    ''' the camera list shows.
    ''' </summary>
    Private Sub Picture(ByVal name As String, ByVal color As Color)
        Using bmp As New Bitmap(32, 24), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(color)
            bmp.Save(IO.Path.Combine(cameras, name & ".png"), Imaging.ImageFormat.Png)
        End Using
    End Sub

    ' Shows the form as the program does, its Load included.
    Private Sub Open()
        form.Show()
        Application.DoEvents()
    End Sub

    ' Answers the next modal dialog that opens: answer gets it and closes it.
    Private Shared Sub Answer(ByVal answer As Action(Of Form))
        ' A Windows Forms timer ticks on the UI thread, and a modal dialog's own message loop
        ' keeps delivering those ticks while PerformClick is still blocked inside it, so Answer
        ' must be called before the click.
        Dim timer As New Timer()
        timer.Interval = 100
        AddHandler timer.Tick, Sub()
                                   ' Polls every 100 ms until some open form other than Main
                                   ' exists.
                                   Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) Not TypeOf f Is Main)
                                   If dialog Is Nothing Then Return
                                   ' Disposing first stops further ticks, so each Answer handles
                                   ' one dialog and not one meant for a later Answer.
                                   timer.Dispose()
                                   answer(dialog)
                               End Sub
        timer.Start()
    End Sub

    ' Presses the dialog's button with this caption.
    Private Shared Sub Press(ByVal dialog As Control, ByVal caption As String)
        ' Recurses into child containers because a button may sit inside a panel rather than
        ' directly on the dialog.
        For Each child As Control In dialog.Controls
            If TypeOf child Is Button AndAlso child.Text = caption Then CType(child, Button).PerformClick() : Return
            Press(child, caption)
        Next
    End Sub

    ' The text of a message box (Mono keeps it in a private field of its form).
    Private Shared Function MessageOf(ByVal box As Form) As String
        Return CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
    End Function

    Private Function Preview() As PictureBox
        ' Returns Nothing when picCaptura holds no capture window, which is how the tests see that
        ' the window was destroyed.
        Return form.picCaptura.Controls.OfType(Of PictureBox)().SingleOrDefault()
    End Function

    <Fact>
    Public Sub WindowOpensAndRestoresSavedPathsThatStillExist()
        ' An empty file is enough, since only whether the saved path exists is tested.
        Dim sound As String = IO.Path.Combine(cameras, "alert.wav")
        IO.File.WriteAllBytes(sound, New Byte() {})
        SaveSetting("WebCam", "Settings", "CaminhoAviso", sound)
        SaveSetting("WebCam", "Settings", "CaminhoImagem", cameras)
        Open()
        Assert.Equal("Câmera de Segurança", form.Text)
        Assert.Equal(sound, form.ofd1.FileName)
        Assert.Equal(cameras, form.fbd1.SelectedPath)

        ' A new Main replays Load, and with both saved paths pointing at things that don't exist,
        ' both dialogs must come up empty.
        form.Dispose()
        SaveSetting("WebCam", "Settings", "CaminhoAviso", sound & ".gone")
        SaveSetting("WebCam", "Settings", "CaminhoImagem", IO.Path.Combine(cameras, "gone"))
        form = New Main()
        Open()
        Assert.Equal("", form.ofd1.FileName)
        Assert.Equal("", form.fbd1.SelectedPath)
    End Sub

    <Fact>
    Public Sub CameraListHasOneEntryAPictureAndProcurarReadsItAgain()
        Open()
        ' Expects one entry per picture, in ordinal file-name order, with the first entry
        ' selected.
        Assert.Equal(New String() {"Camera A", "Camera B"}, form.cboCameras.Items.Cast(Of String)())
        Assert.Equal(0, form.cboCameras.SelectedIndex)

        ' A picture added after Load shows up only if Procurar reads the folder again.
        Picture("Camera C", Color.Green)
        form.btnProcurar.PerformClick()
        Assert.Equal(New String() {"Camera A", "Camera B", "Camera C"}, form.cboCameras.Items.Cast(Of String)())

        For Each file As String In IO.Directory.GetFiles(cameras)
            IO.File.Delete(file)
        Next
        ' Stays Nothing if no message box opens, so the Equal below fails rather than passing by
        ' default.
        Dim message As String = Nothing
        Answer(Sub(box)
                   message = MessageOf(box)
                   box.Close()
               End Sub)
        form.btnProcurar.PerformClick()
        Assert.Equal("Nenhum dispositivo Encontrado.", message)
        Assert.Equal(0, form.cboCameras.Items.Count)
    End Sub

    <Fact>
    Public Sub IniciarPreviewsTheCameraAndPararOrClosingDisconnects()
        Open()
        ' Index 1 is the blue picture, so a blue preview proves the selected index reaches the
        ' driver as the camera number.
        form.cboCameras.SelectedIndex = 1
        form.btnIniciar.PerformClick()
        Dim box As PictureBox = Preview()
        Assert.Equal(Color.Blue.ToArgb(), CType(box.Image, Bitmap).GetPixel(1, 1).ToArgb())
        Assert.Equal(form.picCaptura.Size, box.Size)
        Assert.Equal("Parar", form.btnIniciar.Text)
        Assert.False(form.cboCameras.Enabled)
        Assert.True(form.btnHabilitarSeguranca.Enabled)

        form.btnIniciar.PerformClick()
        ' Parar destroys the capture window, removing it from picCaptura, and the disconnect
        ' clears the image of the box still held here.
        Assert.Null(Preview())
        Assert.Null(box.Image)
        Assert.Equal("Iniciar", form.btnIniciar.Text)
        Assert.True(form.cboCameras.Enabled)
        Assert.False(form.btnHabilitarSeguranca.Enabled)

        form.btnIniciar.PerformClick()
        box = Preview()
        ' Starts at -1 so a handler that never ran can't pass as zero windows; zero means the
        ' window was destroyed before FormClosed.
        Dim previewsLeft As Integer = -1
        AddHandler form.FormClosed, Sub() previewsLeft = form.picCaptura.Controls.Count
        form.Close()
        Assert.Equal(0, previewsLeft)
        Assert.Null(box.Image)
    End Sub

    <Fact>
    Public Sub HabilitarTakesTheCurrentFrameAndDropsItAgain()
        Dim frame As Reflection.FieldInfo = GetType(Main).GetField("ImagemOriginal", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Open()
        ' With the default index 0, the frame comes from the red picture.
        form.btnIniciar.PerformClick()
        form.btnHabilitarSeguranca.PerformClick()
        Assert.Equal(Color.Red.ToArgb(), CType(frame.GetValue(form), Bitmap).GetPixel(1, 1).ToArgb())
        Assert.Equal("Desabilitar Câmera", form.btnHabilitarSeguranca.Text)

        form.btnHabilitarSeguranca.PerformClick()
        Assert.Null(frame.GetValue(form))
        Assert.Equal("Habilitar Câmera", form.btnHabilitarSeguranca.Text)
    End Sub

    <Fact>
    Public Sub DefinirPastaSavesTheSnapshotInsideTheFolderOnlyWhenAsked()
        Dim photos As String = IO.Path.Combine(cameras, "fotos")
        IO.Directory.CreateDirectory(photos)
        Open()
        form.cboCameras.SelectedIndex = 1
        form.btnIniciar.PerformClick()
        form.chkPegaImagem.Checked = True
        form.btnHabilitarSeguranca.PerformClick()
        ' Pressing OK keeps this preset path, so the folder dialog returns photos.
        form.fbd1.SelectedPath = photos
        Answer(Sub(dialog) Press(dialog, "OK"))
        form.btnProcurarImagem.PerformClick()
        Assert.Equal(photos, GetSetting("WebCam", "Settings", "CaminhoImagem", ""))
        Dim saved As String = IO.Directory.GetFiles(photos).Single()
        ' The colour is checked with margins because JPEG compression shifts the blue of camera 1.
        Assert.Matches("^[0-9]+\.jpg$", IO.Path.GetFileName(saved))
        Using snapshot As New Bitmap(saved)
            Assert.True(snapshot.GetPixel(1, 1).B > 200 AndAlso snapshot.GetPixel(1, 1).R < 50)
        End Using

        ' With the box unchecked, or with security mode switched off by the next click, choosing
        ' the folder again must not add a file.
        form.chkPegaImagem.Checked = False
        Answer(Sub(dialog) Press(dialog, "OK"))
        form.btnProcurarImagem.PerformClick()
        form.chkPegaImagem.Checked = True
        form.btnHabilitarSeguranca.PerformClick()
        Answer(Sub(dialog) Press(dialog, "OK"))
        form.btnProcurarImagem.PerformClick()
        Assert.Single(IO.Directory.GetFiles(photos))

        ' Security mode stays on after Parar, when a capture finds no bitmap on the clipboard, or nothing at all.
        form.btnHabilitarSeguranca.PerformClick()
        form.btnIniciar.PerformClick()
        ' After Parar the copy message finds no connected camera and leaves the clipboard alone.
        ' Main therefore sees exactly this text, and after Clear an empty clipboard.
        Clipboard.SetDataObject(New DataObject("texto"))
        Answer(Sub(dialog) Press(dialog, "OK"))
        form.btnProcurarImagem.PerformClick()
        Clipboard.Clear()
        Answer(Sub(dialog) Press(dialog, "OK"))
        form.btnProcurarImagem.PerformClick()
        Assert.Single(IO.Directory.GetFiles(photos))
    End Sub

    <Fact>
    Public Sub EscolherMusicaSavesTheSoundAndLoopsItWhenTocarSomIsChecked()
        ' tests/alsa.conf makes the default sound device write what is played to this file.
        Dim played As String = "/tmp/vbwebcam-played.raw"
        Dim sound As String = IO.Path.Combine(cameras, "alert.wav")
        Dim samples(7999) As Byte ' one second: more than the player's buffer, so it reaches the file
        For i As Integer = 0 To samples.Length - 1
            ' (i*37) Mod 251 stays within 0..250, so CByte can't overflow, and it gives a varying
            ' pattern (i = 7 gives 8), so a matching prefix is no coincidence.
            samples(i) = CByte((i * 37) Mod 251)
        Next
        Using wave As New IO.BinaryWriter(IO.File.Create(sound))
            ' Writes a 44-byte PCM WAVE header, little-endian, in which the RIFF size is the 36
            ' header bytes that follow it plus the data length.
            wave.Write(Text.Encoding.ASCII.GetBytes("RIFF")) : wave.Write(36 + samples.Length)
            wave.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt ")) : wave.Write(16) : wave.Write(CShort(1)) : wave.Write(CShort(1))
            ' The rate is 8000 samples per second and the byte rate is 8000 × 1 channel × 1 byte,
            ' with block align 1 and 8 bits per sample.
            wave.Write(8000) : wave.Write(8000) : wave.Write(CShort(1)) : wave.Write(CShort(8))
            wave.Write(Text.Encoding.ASCII.GetBytes("data")) : wave.Write(samples.Length) : wave.Write(samples)
        End Using
        ' Removing old output lets the wait below see only this run's playback.
        IO.File.Delete(played)
        Open()
        form.ofd1.FileName = sound
        Answer(Sub(dialog) Press(dialog, "Open"))
        form.btnProcurarSom.PerformClick()
        Assert.Equal(sound, GetSetting("WebCam", "Settings", "CaminhoAviso", ""))
        Dim waited As Stopwatch = Stopwatch.StartNew()
        ' AndAlso binds tighter than OrElse, so the loop waits until the output holds more than
        ' two passes of the samples (16000 bytes), beyond what one play writes, or until 10
        ' seconds pass.
        Do Until IO.File.Exists(played) AndAlso New IO.FileInfo(played).Length > 2 * samples.Length OrElse waited.ElapsedMilliseconds > 10000
            Threading.Thread.Sleep(5)
        Loop
        ' Stops the looping sound so it doesn't keep writing during later tests.
        VB_WebCam.My.MyProject.Computer.Audio.Stop()
        Dim output(999) As Byte
        Dim looped As Boolean = New IO.FileInfo(played).Length > 2 * samples.Length
        Using file As IO.FileStream = IO.File.OpenRead(played)
            file.Read(output, 0, output.Length)
        End Using
        IO.File.Delete(played)
        ' The first 1000 bytes must equal the samples, showing the file was played unchanged from
        ' its start.
        Assert.Equal(samples.Take(output.Length), output)
        Assert.True(looped)

        ' With chkTocarSom cleared, choosing the file must not play it; the output was deleted
        ' above, so its absence after half a second shows silence.
        form.chkTocarSom.Checked = False
        Answer(Sub(dialog) Press(dialog, "Open"))
        form.btnProcurarSom.PerformClick()
        Threading.Thread.Sleep(500)
        Assert.False(IO.File.Exists(played))
    End Sub

    <Fact>
    Public Sub SobreShowsTheProgramAndItsAuthor()
        Open()
        Dim caption As String = Nothing, message As String = Nothing
        Answer(Sub(box)
                   caption = box.Text
                   message = MessageOf(box)
                   box.Close()
               End Sub)
        form.btnSobre.PerformClick()
        Assert.Equal("Sobre...", caption)
        Assert.StartsWith("Captura Câmera ", message)
        Assert.Contains("Email: ", message)
    End Sub
End Class
