' Records a screen rectangle to an MP4 by capturing frames with GDI and piping them as BMP images
' into ffmpeg.exe from the application folder. RecordStart checks that the output path can be
' written, starts ffmpeg with stdin redirected, and launches the background worker. BW1_DoWork
' captures, resizes and writes one frame per period, then spins until CLoop ticks have passed.
' Progress reports raise RecorderStatusUpdate and can outline the area in red. RecordStop cancels
' the worker, which closes ffmpeg's input, and RecordCopy copies the finished file elsewhere.
Option Compare Text

Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.ComponentModel

Public Class AFTScreenRecorder
    '--------------------------------------------

    <DllImport("gdi32.dll")>
    Private Shared Function BitBlt(ByVal hdcDest As IntPtr, ByVal xDest As Integer,
        ByVal yDest As Integer, ByVal wDest As Integer, ByVal hDest As Integer,
        ByVal hdcSource As IntPtr, ByVal xSrc As Integer, ByVal ySrc As Integer,
        ByVal rop As CopyPixelOperation) As Boolean
    End Function

    <DllImport("user32.dll", EntryPoint:="ReleaseDC")>
    Private Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDc As IntPtr) As Boolean
    End Function

    <DllImport("gdi32.dll", EntryPoint:="DeleteDC")>
    Private Shared Function DeleteDC(ByVal hDc As IntPtr) As IntPtr
    End Function

    <DllImport("gdi32.dll", EntryPoint:="DeleteObject")>
    Private Shared Function DeleteObject(ByVal hDc As IntPtr) As IntPtr
    End Function

    <DllImport("gdi32.dll", EntryPoint:="CreateCompatibleBitmap")>
    Private Shared Function CreateCompatibleBitmap(ByVal hdc As IntPtr,
        ByVal nWidth As Integer, ByVal nHeight As Integer) As IntPtr
    End Function

    <DllImport("gdi32.dll", EntryPoint:="CreateCompatibleDC")>
    Private Shared Function CreateCompatibleDC(ByVal hdc As IntPtr) As IntPtr
    End Function

    <DllImport("gdi32.dll", EntryPoint:="SelectObject")>
    Private Shared Function SelectObject(ByVal hdc As IntPtr, ByVal bmp As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll", EntryPoint:="GetDesktopWindow")>
    Public Shared Function GetDesktopWindow() As IntPtr
    End Function

    <DllImport("user32.dll", EntryPoint:="GetWindowDC")>
    Public Shared Function GetWindowDC(ByVal ptr As IntPtr) As IntPtr
    End Function

    <DllImport("gdi32.dll")>
    Private Shared Function CreateDC(ByVal lpszDriver As String, ByVal lpszDevice As String,
                                     ByVal lpszOutput As String, ByVal lpInitData As IntPtr) As Integer
    End Function
    '--------------------------------------------




    Public Sub New()
        'On Start, kill ffmpeg.exe processes run from the application folder
        Dim foundProcesses As Process() = Process.GetProcessesByName("ffmpeg")
        ' This kills only processes named ffmpeg whose image is the application folder's ffmpeg.exe.
        For Each p As Process In foundProcesses
            ' Reading MainModule can throw for processes this one cannot inspect, so the empty
            ' Catch skips them and the loop moves on.
            Try
                If String.Equals(p.MainModule.FileName, My.Application.Info.DirectoryPath & "\ffmpeg.exe", StringComparison.OrdinalIgnoreCase) Then
                    p.Kill()
                End If
            Catch ex As Exception

            End Try
        Next

        ' Stopwatch.Elapsed ticks are 100 ns, so 333040 ticks is a busy-wait of about 33.3 ms that
        ' keeps the thread spinning.
        stopwatch1.Start()
        Dim x As TimeSpan
        Do
            x = stopwatch1.Elapsed()
        Loop Until x.Ticks >= 333040
        stopwatch1.Reset()
        stopwatch1.Stop()

        ' RecordStart repeats this check, so the flag set here only reflects the folder at
        ' construction time.
        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\ffmpeg.exe") Then
            FFMPEGAvailable = True
        Else
            FFMPEGAvailable = False
        End If


        ' compute number of pixels of image
        totalp = MW * MH

        ' MW and MH are still 0 at this point, so totalp is 0 and the 30 fps branch is taken.
        ' CLoop is the frame period in ticks: 333333 is about 1/30 s and 400000 is 1/25 s.
        ' RecordStart later sets its own values.
        If totalp <= 921600 Then
            'Good for 1024x768
            fps = 30
            CLoop = 333333
        Else
            'Good for 1600x900
            fps = 25
            CLoop = 400000
        End If

        Me.BW1.WorkerReportsProgress = True
        Me.BW1.WorkerSupportsCancellation = True

        AddHandler proc.Exited, AddressOf outdataReceived
    End Sub

    ' just to show what happens when process
    ' was successfully terminated
    Public Sub outdataReceived(ByVal sender As Object,
                               ByVal e As EventArgs)
    End Sub

    ''' <summary>
    ''' Runs the capture loop off the caller's thread. The constructor enables progress reports and
    ''' cancellation.
    ''' </summary>
    Private WithEvents BW1 As New System.ComponentModel.BackgroundWorker

    Private FileName As String = ""
    Private FileDir As String = ""
    Private FileDirName As String = ""

    Friend Property Stopped As Boolean
    Friend Property Paused As Boolean
    Friend Property FFMPEGAvailable As Boolean
    Friend Property ShowRectangle As Boolean

    ''' <summary>
    ''' MW, MH, MT and ML are set from the rectangle passed to RecordStart. DoWork rounds MW and MH
    ''' in place, and ProgressChanged reads the rounded values.
    ''' </summary>
    Private MW As Integer = 0
    Private MH As Integer = 0
    Private MT As Integer = 0
    Private ML As Integer = 0
    Private totalp As Integer
    Private bdr As Integer = 0
    ''' <summary>
    ''' A 1x1 bitmap that RecordStart saves to the output path as a write test before ffmpeg is
    ''' started.
    ''' </summary>
    Dim BMPtemp As New Bitmap(1, 1)
    ''' <summary>
    ''' A single Process object reused by every recording. RecordStart rewrites its StartInfo before
    ''' each Start.
    ''' </summary>
    Private proc As Process = New Process()

    ''' <summary>
    ''' WriteAllBytes replaces an existing file because the last argument is False. file must
    ''' convert to a Byte array.
    ''' </summary>
    Public Sub savefromresources(ByVal filepath As String, ByVal file As Object)
        My.Computer.FileSystem.WriteAllBytes(filepath, file, False)
    End Sub
    Friend Event RecorderStatusUpdate(ByVal status As String, ByVal time As String)
    ''' <summary>
    ''' stopwatch1 paces frames and times the startup waits. stopwatch2 is only reset in
    ''' RecordStart, so it measures total recording time for the status event.
    ''' </summary>
    Dim stopwatch1 As New System.Diagnostics.Stopwatch
    Dim stopwatch2 As New System.Diagnostics.Stopwatch
    ''' <summary>
    ''' Starts at 1 and becomes the six-digit Frames string, for example 42 gives "000042".
    ''' </summary>
    Dim fcounter As Integer = 1
    Dim Frames As String
    Dim fps As Integer
    Dim CLoop As Integer

    Friend Function RecordStart(ByVal rect As Rectangle, bShowRectangle As Boolean) As Boolean
        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\ffmpeg.exe") Then
            FFMPEGAvailable = True
        Else
            FFMPEGAvailable = False
        End If

        Try
            If FFMPEGAvailable Then
                ShowRectangle = bShowRectangle

                ' HH is a 24-hour clock. The -y option makes ffmpeg overwrite an existing file.
                FileName = "Temp-" & Format(Now, "yyyy-MM-dd-HH-mm-ss") & ".mp4"
                FileDir = My.Computer.FileSystem.SpecialDirectories.Temp & "\AFTMovie"
                FileDirName = System.IO.Path.Combine(FileDir, FileName)

                If Not My.Computer.FileSystem.DirectoryExists(FileDir) Then
                    My.Computer.FileSystem.CreateDirectory(FileDir)
                End If

                Stopped = False
                Paused = False
                MW = Screen.PrimaryScreen.Bounds.Width
                MH = Screen.PrimaryScreen.Bounds.Height

                fps = 12
                ' 833333 ticks is about 83.3 ms per frame, which is 12 frames per second and
                ' matches the -r value passed to ffmpeg.
                CLoop = 833333


                MW = rect.Width
                MH = rect.Height
                MT = rect.Top
                ML = rect.Left

                bdr = 0

                ' A failed save means the temp folder cannot be written, so recording stops before
                ' ffmpeg is started.
                Try
                    BMPtemp.Save(FileDirName)
                Catch ex As Exception
                    MsgBox("File save error: " & vbCrLf & ex.ToString, MsgBoxStyle.OkOnly, AFTAppName)
                    Return False
                End Try
                stopwatch1.Start()
                Dim x As TimeSpan
                Do
                    x = stopwatch1.Elapsed()
                Loop Until x.Ticks >= 333040
                stopwatch1.Reset()
                stopwatch1.Stop()
                ' The probe file is deleted so that ffmpeg writes the real video at the same path.
                Kill(FileDirName)

                stopwatch2.Reset()
                fcounter = 1

                proc.StartInfo.FileName = My.Application.Info.DirectoryPath & "\ffmpeg.exe"

                ' ffmpeg reads BMP images from stdin at fps frames per second and encodes H.264 in
                ' yuv420p at quality 18. -g 1 makes every frame a keyframe.
                proc.StartInfo.Arguments = String.Format("-f image2pipe -r " & fps & "  -i pipe:.bmp -pix_fmt yuv420p -c:v libx264 -crf 18 -g 1 -y -r " & fps & " """ & FileDirName & """")

                proc.StartInfo.UseShellExecute = False
                proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                ' Standard input must be redirected, because DoWork writes every frame into
                ' proc.StandardInput.
                proc.StartInfo.RedirectStandardInput = True
                proc.StartInfo.RedirectStandardOutput = True
                proc.StartInfo.CreateNoWindow = True

                proc.Start()

                BW1.RunWorkerAsync()

                Return True
            Else
                MsgBox("FFMPEG.EXE not found in application folder.  FFMPEG.EXE is needed to create animations.", MsgBoxStyle.OkOnly, AFTAppName)
                Return False
            End If
        Catch ex As Exception
            ' Any setup failure cancels the worker and marks the recorder stopped before the
            ' message is shown.
            BW1.CancelAsync()
            Stopped = True
            MsgBox("An error occurred while trying to record the animation: " & vbCrLf & vbCrLf & ex.ToString, MsgBoxStyle.OkOnly, AFTAppName)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Only requests cancellation. The worker notices it at its next check inside the frame loop,
    ''' then closes ffmpeg's input.
    ''' </summary>
    Friend Sub RecordStop()
        Stopped = True
        Try
            BW1.CancelAsync()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Overwrites FileCopyName if it exists. A missing temp file or a copy error shows a message
    ''' and returns False.
    ''' </summary>
    Friend Function RecordCopy(ByVal FileCopyName As String) As Boolean
        Try

            If System.IO.File.Exists(FileDirName) Then
                System.IO.File.Copy(FileDirName, FileCopyName, True)
                Return True
            Else
                MsgBox("An error occurred creating animation.", MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, AFTAppName)
                Return False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, AFTAppName)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs on the worker thread and writes captured frames into ffmpeg's stdin until cancellation
    ''' or an error. Closing the stream ends ffmpeg's input so it can finish the file.
    ''' </summary>
    Private Sub BW1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BW1.DoWork
        Dim stream As System.IO.BinaryWriter

        Try

            stream = New IO.BinaryWriter(proc.StandardInput.BaseStream)

            ' j is also incremented inside the body, so each frame moves it by 2. ReportProgress
            ' therefore receives 0, 2, 4 and so on, and the loop ends after about 500,001 frames.
            For j As Integer = 0 To 1000000
                'Delay Points
                stopwatch1.Start()
                stopwatch2.Start()

                Frames = Format(fcounter, "000000")
                Dim image As Bitmap = CaptureScreen(ML, MT, MW, MH)

                ' The "/" operator gives a Double, and assigning it to an Integer rounds it. This
                ' snaps the size to a multiple of 8 (1366 gives 170.75, then 171, then 1368),
                ' which keeps it even as yuv420p needs.
                MW = (MW / 8)
                MW = MW * 8

                MH = (MH / 8)
                MH = MH * 8

                Dim size As New Size(MW, MH)

                ' With aspect ratio off, the captured image is stretched to exactly MW by MH, so
                ' every frame piped to ffmpeg has the same size.
                image = ResizeImage(image, size, False)

                ' Cancellation is checked after the capture but before the write, so the last
                ' captured frame is thrown away.
                If BW1.CancellationPending Then
                    image.Dispose()
                    GC.Collect()
                    ' Closing the pipe signals end of input to ffmpeg, which then finalises the
                    ' MP4.
                    stream.Close()
                    stopwatch1.Stop()
                    stopwatch2.Stop()
                    e.Cancel = True
                    Exit Sub
                End If

                ' The BMPs are written back to back, and image2pipe splits them apart using each
                ' image's own header.
                image.Save(stream.BaseStream, Imaging.ImageFormat.Bmp)


                BW1.ReportProgress(j)

                fcounter += 1
                j += 1

                image.Dispose()
                GC.Collect()

                Dim x As TimeSpan
                ' Spins until CLoop ticks have passed since the frame began. If a frame takes
                ' longer than that, the wait ends at once.
                Do
                    x = stopwatch1.Elapsed()
                Loop Until x.Ticks >= CLoop
                stopwatch1.Reset()
            Next

        Catch ex As Exception
            BW1.CancelAsync()
            Stopped = True
            MsgBox("An error occurred while trying to record the animation: " & vbCrLf & vbCrLf & ex.ToString, MsgBoxStyle.OkOnly, AFTAppName)
        Finally
            If stream IsNot Nothing Then
                stream.Close()
            End If
        End Try
    End Sub

    Private Sub BW1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BW1.ProgressChanged
        Dim x As System.Drawing.Rectangle
        Dim g As Drawing.Graphics

        ' Frames and stopwatch2 are fields shared with the worker thread and are read here when
        ' the report is handled.
        RaiseEvent RecorderStatusUpdate(Convert.ToString(Frames), stopwatch2.Elapsed.ToString("hh\:mm\:ss\.fff"))
        If ShowRectangle = True Then
            ' Inflate grows each side by one pixel, so the red outline falls just outside the
            ' captured area.
            x = New Rectangle(ML, MT, MW, MH)
            x.Inflate(1, 1)
            ' A Graphics for a zero window handle draws straight onto the screen, not into any
            ' window.
            g = System.Drawing.Graphics.FromHwnd(System.IntPtr.Zero)
            g.DrawRectangle(System.Drawing.Pens.Red, x)
            g.DrawRectangle(System.Drawing.Pens.Red, x)
            g.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Example: 1600x900 fitted into 800x800 gives width ratio 0.5 and height ratio about 0.89. The
    ''' smaller ratio, 0.5, gives a result of 800x450.
    ''' </summary>
    Public Shared Function ResizeImage(ByVal image As Image, ByVal size As Size, Optional ByVal preserveAspectRatio As Boolean = True) As Image
        Dim newWidth As Integer
        Dim newHeight As Integer
        If preserveAspectRatio Then
            Dim originalWidth As Integer = image.Width
            Dim originalHeight As Integer = image.Height
            Dim percentWidth As Single = CSng(size.Width) / CSng(originalWidth)
            Dim percentHeight As Single = CSng(size.Height) / CSng(originalHeight)
            Dim percent As Single = If((percentHeight < percentWidth), percentHeight, percentWidth)
            newWidth = CInt(originalWidth * percent)
            newHeight = CInt(originalHeight * percent)
        Else
            newWidth = size.Width
            newHeight = size.Height
        End If
        Dim newImage As Image = New Bitmap(newWidth, newHeight)
        Using graphicsHandle As Drawing.Graphics = Drawing.Graphics.FromImage(newImage)
            graphicsHandle.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            graphicsHandle.DrawImage(image, 0, 0, newWidth, newHeight)
        End Using
        Return newImage
    End Function

    ''' <summary>
    ''' Returns a new wid by hei image of the virtual-desktop area at (x__1, y__2), built by copying
    ''' the part of each overlapping monitor. Any area outside all monitors stays white.
    ''' </summary>
    Friend Shared Function CaptureScreen(ByVal x__1 As Integer, ByVal y__2 As Integer, ByVal wid As Integer, ByVal hei As Integer) As Image
        Dim image As Bitmap
        Dim retval As Image
        'requires System.Drawing.dll and System.Drawing.Imaging

        'retrieve mainscreen dc
        Dim g As Drawing.Graphics
        ' A "DISPLAY" device context covers the whole virtual desktop, so all monitors share one
        ' coordinate space.
        Dim Screenhdc As Integer = CreateDC("DISPLAY", vbNullString, vbNullString, IntPtr.Zero)
        'create compatible hdc from screen
        Dim memhdc As Integer = CreateCompatibleDC(New IntPtr(Screenhdc))
        'create memory buffer
        Dim memBitmap As Integer = CreateCompatibleBitmap(New IntPtr(Screenhdc), wid, hei)
        'select buffer in memory hdc

        SelectObject(New IntPtr(memhdc), New IntPtr(memBitmap))
        'create new image
        image = New Bitmap(wid, hei)
        retval = image
        g = Drawing.Graphics.FromImage(retval)
        Dim hdc As IntPtr = g.GetHdc

        ' Whiteness ignores the source and fills the memory bitmap with white. The temporary
        ' Bitmap and its Graphics exist only to supply a source handle.
        BitBlt(New IntPtr(memhdc), 0, 0,
                wid, hei,
                hdc, 0, 0,
                CopyPixelOperation.Whiteness)
        'cleanup
        g.Dispose()
        retval.Dispose()
        image.Dispose()
        ' Monitors outside the requested rectangle are skipped. The others have the rectangle
        ' clipped to their bounds.
        For Each s As Screen In Screen.AllScreens
            If s.Bounds.X > (x__1 + wid) OrElse (s.Bounds.X + s.Bounds.Width) < x__1 Then
                Continue For
            End If

            If s.Bounds.Y > (y__2 + hei) OrElse (s.Bounds.Y + s.Bounds.Height) < y__2 Then
                Continue For
            End If

            Dim drawL As Integer, drawT As Integer
            Dim drawR As Integer, drawB As Integer
            If x__1 < s.Bounds.X Then
                drawL = s.Bounds.X
            Else
                drawL = x__1
            End If

            ' Example: with x__1=1800, wid=400 and a monitor spanning 0 to 1920, drawR is 1920.
            ' That copies 120 pixels to x 0, and a monitor starting at 1920 fills the remaining
            ' 280 from x 120.
            If (x__1 + wid) > (s.Bounds.X + s.Bounds.Width) Then
                drawR = (s.Bounds.X + s.Bounds.Width)
            Else
                drawR = x__1 + wid
            End If

            If y__2 < s.Bounds.Y Then
                drawT = s.Bounds.Y
            Else
                drawT = y__2
            End If

            If (y__2 + hei) > (s.Bounds.Y + s.Bounds.Height) Then
                drawB = (s.Bounds.Y + s.Bounds.Height)
            Else
                drawB = y__2 + hei
            End If

            ' The destination is offset by the clipped corner minus the requested origin.
            ' CaptureBlt also copies layered windows.
            BitBlt(
             New IntPtr(memhdc),
             (drawL - x__1),
             (drawT - y__2),
             (drawR - drawL),
             (drawB - drawT),
             New IntPtr(Screenhdc),
             drawL,
             drawT,
             CopyPixelOperation.SourceCopy Or
             CopyPixelOperation.CaptureBlt
             )
        Next
        ' return the now buffer-bound captured image
        ' release our resources
        Dim ptr As New IntPtr(memBitmap)
        ' FromHbitmap copies the pixels into a GDI+ image, so the GDI handles can be deleted
        ' afterwards.
        Dim final As Image = Image.FromHbitmap(ptr)
        DeleteDC(New IntPtr(Screenhdc))
        DeleteDC(New IntPtr(memhdc))
        DeleteObject(New IntPtr(memBitmap))
        Return final
    End Function
End Class
