' STAND-IN for the Windows DirectShow frame grabber, which can't be had here. It has only the
' members the program calls, and hands the decoding on to ffmpeg (Debian's ffmpeg package must be
' on the PATH): every frame of the file is decoded once into a temporary folder.
Imports System.Diagnostics
Imports System.Drawing
Imports System.IO

Namespace User.DirectShow
    Public Class FrameGrabber
        Private _frameFiles As String()

        Public Sub New(ByVal fileName As String)
            Dim folder As String = Path.Combine(Path.GetTempPath(), "framegrabber-" & Guid.NewGuid.ToString("N"))
            Directory.CreateDirectory(folder)
            Dim info As New ProcessStartInfo("ffmpeg", "-v error -nostdin -i """ & fileName & """ -vsync 0 """ & Path.Combine(folder, "%06d.png") & """")
            info.UseShellExecute = False
            info.RedirectStandardError = True
            Using p As Process = Process.Start(info)
                Dim errors As String = p.StandardError.ReadToEnd()
                p.WaitForExit()
                If p.ExitCode <> 0 Then Throw New IOException("ffmpeg could not decode " & fileName & ": " & errors)
            End Using
            _frameFiles = Directory.GetFiles(folder, "*.png")
            Array.Sort(_frameFiles)
        End Sub

        Public ReadOnly Property FrameCount() As Integer
            Get
                Return _frameFiles.Length
            End Get
        End Property

        Public Function GetImage(ByVal frame As Integer) As Bitmap
            ' The file is copied into memory so that it is not held open.
            Using img As Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(_frameFiles(frame))))
                Return New Bitmap(img)
            End Using
        End Function
    End Class
End Namespace
