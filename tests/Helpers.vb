Imports System.Threading
Imports ICSharpCode.SharpZipLib.Zip

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' What the tests share: scratch program folders, the stand-ins' folders (set by tests/run.sh),
' sample templates and images, and a watcher that answers message boxes.
Public Module Helpers

    Public ReadOnly WebFolder As String = Environment.GetEnvironmentVariable("SIGGEN_WWW") & "/"
    Public ReadOnly WebLog As String = Environment.GetEnvironmentVariable("WEB_LOG")
    Public ReadOnly FtpRoot As String = Environment.GetEnvironmentVariable("FTP_ROOT") & "/"
    Public ReadOnly Background As Color = Color.FromArgb(255, 16, 32, 64)

    'A new, empty program folder, with the folders that the build makes
    Public Function NewProgramFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "siggen-" & Guid.NewGuid().ToString("N")) & "/"
        Directory.CreateDirectory(folder & "tmp")
        Directory.CreateDirectory(folder & "templates")
        Return folder
    End Function

    'Form1 of the main program, working in the given program folder
    Public Function NewSigGen(ByVal folder As String, Optional ByVal show As Boolean = True) As _2142SigGen.Form1
        Dim form As New _2142SigGen.Form1
        form.application_path = folder
        form.temp_path = form.application_path & "tmp\"
        If show Then form.Show()
        Return form
    End Function

    'Writes a template's files (a plain background) into a folder, and zips them into templates\ when a name is given
    Public Sub MakeTemplate(ByVal folder As String, ByVal layout As String, Optional ByVal zipInto As String = Nothing, Optional ByVal name As String = "Sample")
        Directory.CreateDirectory(folder)
        File.WriteAllText(folder & "Layout.txt", layout)
        MakeImage(folder & "Background.png", Background, 400, 100)
        MakeImage(folder & "Preview.png", Color.Gray, 300, 60)
        If zipInto IsNot Nothing Then
            Dim zip As New FastZip
            zip.CreateZip(zipInto & "templates/" & name & ".zip", folder, False, "")
        End If
    End Sub

    Public Sub MakeImage(ByVal file As String, ByVal colour As Color, Optional ByVal width As Integer = 16, Optional ByVal height As Integer = 16)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Using bmp As New Bitmap(width, height)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(colour)
            End Using
            bmp.Save(file, Imaging.ImageFormat.Png)
        End Using
    End Sub

    'Serves a page from the web stand-in
    Public Sub WritePage(ByVal url As String, ByVal content As String)
        Dim file As String = WebFolder & url.Replace("http://", "")
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, content)
    End Sub

    'Writes an executable script that writes its arguments, after the prefix, into the output file
    Public Sub WriteRecorder(ByVal file As String, ByVal prefix As String, ByVal output As String)
        IO.File.WriteAllText(file, "#!/bin/sh" & vbLf & "echo """ & prefix & "$*"" > """ & output & """" & vbLf)
        Run("chmod", "+x " & file)
    End Sub

    'Waits for a worker thread, handling the window's messages meanwhile, as the worker hands its changes of the window to the window's thread
    Public Sub WaitForWorker(ByVal worker As Thread)
        While Not worker.Join(20)
            Application.DoEvents()
        End While
    End Sub

    'Runs a command and returns what it printed
    Public Function Run(ByVal command As String, ByVal arguments As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo(command, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim output As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return output.Trim()
    End Function

    Public Function SameColour(ByVal a As Color, ByVal b As Color) As Boolean
        Return a.ToArgb() = b.ToArgb()
    End Function

End Module

' Answers each message box that opens while it runs, and keeps their captions.
Public Class MessageBoxes
    Implements IDisposable

    Public ReadOnly Captions As New List(Of String)
    Public ReadOnly Messages As New List(Of String)
    Public Answer As DialogResult = DialogResult.OK
    'Called, on its own thread, for any other modal window that opens
    Public OnDialog As Action(Of Form)
    Private ReadOnly answered As New HashSet(Of Form)
    Private running As Boolean = True
    Private ReadOnly watcher As Thread

    Public Sub New()
        watcher = New Thread(AddressOf Watch)
        watcher.IsBackground = True
        watcher.Start()
    End Sub

    Private Sub Watch()
        While running
            Try
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible AndAlso answered.Add(f) Then
                        Dim text As Object = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
                        SyncLock Captions
                            Messages.Add(CStr(text))
                            Captions.Add(f.Text)
                        End SyncLock
                        Dim box As Form = f
                        box.BeginInvoke(New MethodInvoker(Sub() box.DialogResult = Answer))
                    ElseIf OnDialog IsNot Nothing AndAlso f.Modal AndAlso f.Visible AndAlso answered.Add(f) Then
                        Dim dialog As Form = f
                        dialog.BeginInvoke(New MethodInvoker(Sub() OnDialog(dialog)))
                    End If
                Next
            Catch ex As InvalidOperationException
            End Try
            Thread.Sleep(50)
        End While
    End Sub

    'Waits until a message box with this caption has been answered
    Public Function WaitFor(ByVal caption As String, Optional ByVal seconds As Integer = 20) As Boolean
        Dim until As Date = Date.Now.AddSeconds(seconds)
        While Date.Now < until
            SyncLock Captions
                If Captions.Contains(caption) Then Return True
            End SyncLock
            Application.DoEvents()
            Thread.Sleep(50)
        End While
        Return False
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        running = False
    End Sub

End Class
