''' <summary>
''' Lists the machine's video capture drivers, shows a live preview of the chosen one inside
''' picCaptura, and grabs single frames through the clipboard. Load fills the driver combo and
''' restores the saved alert-sound file and image folder into the dialogs. Iniciar stores the combo
''' index in CaptureMod.iDevice and opens the capture window, whose handle hHwnd every later message
''' uses. The security button is only enabled while a preview runs. Enabling it stores a reference
''' frame and sets habilitaCamara, which the image-saving handler requires before it writes a JPEG.
''' </summary>
Public Class Main

#Region "Declarações"
    ''' <summary>
    ''' Frame captured when security is enabled; disposed and cleared when it is disabled, and
    ''' Nothing if the capture returned no bitmap.
    ''' </summary>
    Private ImagemOriginal As Bitmap
    ''' <summary>
    ''' True between enabling and disabling security; the image-saving handler saves only while it
    ''' is set.
    ''' </summary>
    Dim habilitaCamara As Boolean = False
    ''' <summary>
    ''' Saved paths are applied to the dialogs only if the file or folder still exists, so a stale
    ''' setting leaves the dialog at its default.
    ''' </summary>
    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If WindowState = FormWindowState.Maximized Then WindowState = FormWindowState.Normal
            CarregaListaDispositivo()

            If My.Computer.FileSystem.FileExists(GetSetting("WebCam", "Settings", "CaminhoAviso", "")) Then
                ofd1.FileName = GetSetting("WebCam", "Settings", "CaminhoAviso", "")
            End If

            If My.Computer.FileSystem.DirectoryExists(GetSetting("WebCam", "Settings", "CaminhoImagem", "")) = True Then
                fbd1.SelectedPath = GetSetting("WebCam", "Settings", "CaminhoImagem", "")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
#Region "Procura dispositivos de Video"
    ''' <summary>
    ''' Asks the driver API for descriptions at index 0, 1, 2 and so on, stopping at the first
    ''' failure. Each combo position therefore equals the driver index, which is why Iniciar passes
    ''' SelectedIndex as the device.
    ''' </summary>
    Private Sub CarregaListaDispositivo()
        ' Each call fills these 100-character buffers, whose size is passed alongside them.
        Dim deviceName As String = Space(100)
        Dim deviceVersion As String = Space(100)
        Dim loadOK As Boolean
        Dim DeviceIndex As Integer = 0

        cboCameras.Items.Clear()

        Do
            loadOK = CaptureMod.capGetDriverDescriptionA(DeviceIndex, deviceName, _
                                              100, deviceVersion, _
                                              100)
            If loadOK Then
                'adiciona o dispositivo ao combo
                cboCameras.Items.Add(deviceName.Trim)
            End If
            DeviceIndex = DeviceIndex + 1
        Loop Until loadOK = False

        If cboCameras.Items.Count > 0 Then
            ' Selecting the first entry keeps the index that Iniciar passes valid when devices
            ' exist.
            cboCameras.SelectedIndex = 0
        Else
            MsgBox("Nenhum dispositivo Encontrado.", MsgBoxStyle.Exclamation)
        End If
    End Sub
#End Region

    Private Sub btnIniciar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnIniciar.Click

        ' The button text is the only record of whether a preview is running, so both branches
        ' must keep it in step.
        If btnIniciar.Text = "Iniciar" Then
            CaptureMod.iDevice = cboCameras.SelectedIndex
            AbrirJanelaVisualizacao()
            ' A zero handle means the connection failed, so the controls stay as they are and the
            ' user can retry.
            If hHwnd = 0 Then Exit Sub
            cboCameras.Enabled = False
            btnHabilitarSeguranca.Enabled = True
            btnIniciar.Text = "Parar"
        Else
            btnHabilitarSeguranca.Enabled = False
            FecharJanelaVisualizacao()
            cboCameras.Enabled = True
            btnIniciar.Text = "Iniciar"
        End If
    End Sub
    Private Sub AbrirJanelaVisualizacao()
        Try
            ' Creates a child window of picCaptura with the device index as its title, starting at
            ' 640x480.
            hHwnd = CaptureMod.capCreateCaptureWindowA(CStr(iDevice), _
                          &H50000000, 0, 0, 640, 480, _
                          picCaptura.Handle.ToInt32, 0)

            If CaptureMod.SendMessage(hHwnd, _
                                1034, iDevice, _
                                0) Then ' establecendo a conexão com driver 

                ' These settings are sent only after the connection message returned success.
                CaptureMod.SendMessage(hHwnd, 1077, _
                                      True, 0)
                CaptureMod.SendMessage(hHwnd, 1076, _
                                      66, 0)
                CaptureMod.SendMessage(hHwnd, _
                                      1074, _
                                      True, 0)
                ' Resizes the capture window to fill picCaptura.
                CaptureMod.SetWindowPos(hHwnd, 1, 0, _
                      0, picCaptura.Width, _
                             picCaptura.Height, 6)

            Else

                CaptureMod.DestroyWindow(hHwnd)
                ' Resetting to zero is what btnIniciar_Click checks to detect failure.
                hHwnd = 0

            End If
        Catch ex As Exception
            Throw ex
        End Try


    End Sub
    ''' <summary>
    ''' hHwnd keeps its old value after the window is destroyed; the next Iniciar overwrites it.
    ''' </summary>
    Private Sub FecharJanelaVisualizacao()
        Try
            SendMessage(hHwnd, 1035, iDevice, 0)
            DestroyWindow(hHwnd)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub Main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Tears down only when a preview is running, judged by the button text.
        If btnIniciar.Text = "Parar" Then
            FecharJanelaVisualizacao()
        End If
    End Sub
    ''' <summary>
    ''' The caller owns the returned bitmap and must dispose it.
    ''' </summary>
    Private Function CapturarImagem() As Bitmap
        Dim iData As IDataObject
        Dim objBmp As Bitmap = Nothing

        ' The frame-grab message must reach the capture window before the clipboard is read.
        SendMessage(hHwnd, _
            1054, 0, 0)

        ' The frame is read back from the clipboard after the capture message; Nothing is returned
        ' when the clipboard is empty or holds no bitmap.
        iData = Clipboard.GetDataObject()

        If Not iData Is Nothing AndAlso iData.GetDataPresent(GetType(System.Drawing.Bitmap)) Then
            objBmp = CType(iData.GetData(GetType(System.Drawing.Bitmap)), Bitmap)
        End If
        Return objBmp
    End Function
    Private Sub btnProcurar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnProcurar.Click
        CarregaListaDispositivo()
    End Sub
    Private Sub btnSobre_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSobre.Click
        MsgBox("Captura Câmera " + Chr(13) + "Lanvevio .net" + Chr(13) + "http://www.lanvevio.net" + Chr(13) + "Email: lanvevio@yahoo.com", MsgBoxStyle.Information, "Sobre...")
    End Sub
#Region "Criar Foto"
    Private Sub btnHabilitarSeguranca_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHabilitarSeguranca.Click
        ' When no frame was stored, ImagemOriginal is Nothing and the empty Catch absorbs the
        ' failed Dispose.
        If btnHabilitarSeguranca.Text.Contains("Habilitar") Then
            ImagemOriginal = CapturarImagem()
            habilitaCamara = True
            btnHabilitarSeguranca.Text = "Desabilitar Câmera"
        Else
            habilitaCamara = False
            Try
                ImagemOriginal.Dispose()
                ImagemOriginal = Nothing
            Catch
            End Try

            btnHabilitarSeguranca.Text = "Habilitar Câmera"
        End If
    End Sub

#End Region
#Region "Tocar Som de Alerta"

    Private Sub btnProcurarSom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnProcurarSom.Click
        If ofd1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The path is saved even when the sound is not played, so the next Load restores it.
            SaveSetting("WebCam", "Settings", "CaminhoAviso", ofd1.FileName)
            Try
                ' BackgroundLoop keeps repeating until Tocar Som is unchecked; playback errors are
                ' ignored.
                If chkTocarSom.Checked And Not ofd1.FileName Is Nothing Then My.Computer.Audio.Play(ofd1.FileName, AudioPlayMode.BackgroundLoop)
            Catch
            End Try

        End If
    End Sub
    Private Sub chkTocarSom_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkTocarSom.CheckedChanged
        ' Checking the box does not start playback; a file must be chosen again while it is
        ' checked.
        If Not chkTocarSom.Checked Then My.Computer.Audio.Stop()
    End Sub
#End Region
#Region "Salvar Imagens Capturadas"
    Private Sub btnProcurarImagem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnProcurarImagem.Click
        If fbd1.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' One frame is captured per folder choice; the Finally disposes it whether or not it
            ' was saved.
            Dim bmp As Bitmap = CapturarImagem()
            SaveSetting("WebCam", "Settings", "CaminhoImagem", fbd1.SelectedPath)
            Try
                ' The file is named from Now.Ticks inside the folder, for example "<pasta>/635000000000000000.jpg",
                ' and is saved only when "Obter Imagem" is checked, security mode is on and a frame was captured.
                If chkPegaImagem.Checked And habilitaCamara = True And Not bmp Is Nothing Then bmp.Save(IO.Path.Combine(fbd1.SelectedPath, Now.Ticks & ".jpg"), Imaging.ImageFormat.Jpeg)
            Catch
                Throw
            Finally
                If Not bmp Is Nothing Then bmp.Dispose()
            End Try
        End If
    End Sub
#End Region
End Class
