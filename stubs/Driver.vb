' Stand-in for the webcam and the Windows capture driver (avicap32.dll, with the user32 calls made on its
' window), which these machines lack. shim.c hands each call here. The cameras are the picture files in
' the folder named by WEBCAM_CAMERAS, in name order; the capture window is a PictureBox.
Public Module Driver
    Private Function Cameras() As String()
        Dim folder As String = Environment.GetEnvironmentVariable("WEBCAM_CAMERAS")
        If String.IsNullOrEmpty(folder) Then Return New String() {}
        Dim pictures As String() = Array.FindAll(IO.Directory.GetFiles(folder), _
            Function(f) Array.IndexOf({".bmp", ".gif", ".jpeg", ".jpg", ".png"}, IO.Path.GetExtension(f).ToLowerInvariant()) >= 0)
        Array.Sort(pictures, StringComparer.Ordinal)
        Return pictures
    End Function

    Private Function Frame(ByVal box As PictureBox) As Bitmap
        Using picture As Image = Image.FromFile(Cameras()(CInt(box.Tag)))
            Return New Bitmap(picture)
        End Using
    End Function

    Public Function Description(ByVal index As Integer) As String
        Dim pictures As String() = Cameras()
        If index >= pictures.Length Then Return Nothing
        Return IO.Path.GetFileNameWithoutExtension(pictures(index))
    End Function

    Public Function CreateWindow(ByVal parent As Integer, ByVal x As Integer, ByVal y As Integer, _
                                 ByVal width As Integer, ByVal height As Integer) As Integer
        Dim box As New PictureBox()
        box.Bounds = New Rectangle(x, y, width, height)
        Control.FromHandle(New IntPtr(parent)).Controls.Add(box)
        Return box.Handle.ToInt32
    End Function

    Public Function SendMessage(ByVal hwnd As Integer, ByVal msg As Integer, ByVal wParam As Integer, _
                                ByVal lParam As Integer) As Integer
        Dim box As PictureBox = TryCast(Control.FromHandle(New IntPtr(hwnd)), PictureBox)
        If box Is Nothing Then Return 0
        Select Case msg
            Case 1034 ' connect to camera wParam
                If wParam < 0 OrElse wParam >= Cameras().Length Then Return 0
                box.Tag = wParam
            Case 1035 ' disconnect
                box.Image = Nothing
                box.Tag = Nothing
            Case 1077 ' scale
                box.SizeMode = If(wParam <> 0, PictureBoxSizeMode.StretchImage, PictureBoxSizeMode.Normal)
            Case 1074 ' preview
                If box.Tag Is Nothing Then Return 0
                box.Image = If(wParam <> 0, Frame(box), Nothing)
            Case 1054 ' copy the frame to the clipboard
                If box.Tag Is Nothing Then Return 0
                Clipboard.SetDataObject(New DataObject(Frame(box)))
        End Select
        Return 1
    End Function

    Public Function SetWindowPos(ByVal hwnd As Integer, ByVal width As Integer, ByVal height As Integer) As Integer
        Control.FromHandle(New IntPtr(hwnd)).Size = New Size(width, height)
        Return 1
    End Function

    Public Function DestroyWindow(ByVal hwnd As Integer) As Integer
        Dim box As Control = Control.FromHandle(New IntPtr(hwnd))
        If box Is Nothing Then Return 0
        box.Parent.Controls.Remove(box)
        box.Dispose()
        Return 1
    End Function
End Module
