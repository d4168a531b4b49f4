Imports System.Reflection
Imports System.Threading
Imports ICSharpCode.SharpZipLib.Zip

' The patcher's download, failure and cancel paths through its own Form1, against the FTP stand-in.
Public Class PatcherTests

    'A patcher in a new program folder whose 2142SigGen.exe is a script that writes down its arguments
    Private Shared Function NewPatcher(ByVal patch As String, Optional ByVal statusThreads As List(Of Integer) = Nothing) As Patcher.Form1
        Dim folder As String = NewProgramFolder()
        ' The main program is replaced by a shell script that writes "started " plus its arguments
        ' into started.txt, showing how the patcher relaunches it.
        WriteRecorder(folder & "2142SigGen.exe", "started ", folder & "started.txt")
        Dim form As New Patcher.Form1
        If statusThreads IsNot Nothing Then AddHandler form.status_text.TextChanged, Sub() statusThreads.Add(Thread.CurrentThread.ManagedThreadId)
        form.application_path = folder
        form.patch_filename = patch
        'Its window takes the bar's updates (Show would also run Form1_Load, which reads the test host's command line)
        Dim window As IntPtr = form.Handle
        ' The test starts DownloadPatch on UtilityThread itself, as the form is never shown.
        form.UtilityThread = New Thread(AddressOf form.DownloadPatch)
        form.UtilityThread.Start()
        Return form
    End Function

    Private Shared Function Started(ByVal form As Patcher.Form1) As String
        Dim file As String = form.application_path & "started.txt"
        Dim until As Date = Date.Now.AddSeconds(20)
        ' The script runs as its own process, so the file is polled until it has content; after 20
        ' s without it, ReadAllText throws.
        While Date.Now < until AndAlso Not (IO.File.Exists(file) AndAlso New FileInfo(file).Length > 0)
            Thread.Sleep(100)
        End While
        Return IO.File.ReadAllText(file).Trim()
    End Function

    'Zips the files into the FTP stand-in's patch folder
    Private Shared Function MakePatch(ByVal files As Dictionary(Of String, Byte())) As String
        Dim name As String = "patch" & Guid.NewGuid().ToString("N") & ".zip"
        ' Files go flat into a fresh patch/ folder and are zipped non-recursively under a unique
        ' name, so tests never share a patch.
        Dim source As String = NewProgramFolder() & "patch/"
        Directory.CreateDirectory(source)
        For Each f In files
            File.WriteAllBytes(source & f.Key, f.Value)
        Next
        Dim zip As New FastZip
        zip.CreateZip(FtpRoot & "patches/" & name, source, False, "")
        Return name
    End Function

    <Fact>
    Public Sub StartedWithoutAPatchNameItSaysSoAndCloses()
        ' Runs the Patcher assembly under mono with no arguments, so it has no patch name.
        Dim program As String = New Uri(GetType(Patcher.Form1).Assembly.CodeBase).LocalPath
        Dim patcher As Process = Process.Start(New ProcessStartInfo("mono", """" & program & """") With {.UseShellExecute = False})
        Dim window As String = ""
        Dim until As Date = Date.Now.AddSeconds(30)
        While window = "" And Date.Now < until
            Thread.Sleep(200)
            ' xdotool prints matching window ids one per line, and nothing when none match, so the
            ' loop polls for up to 30 s.
            window = Run("xdotool", "search --name ""2142 Sig Generator - Patching Failed""")
        End While
        Assert.NotEqual("", window)
        'The window may show before it takes keys: press Return until the patcher closes
        until = Date.Now.AddSeconds(20)
        While Not patcher.WaitForExit(1000) And Date.Now < until
            ' Focuses the first id and sends Return, once a second.
            Run("xdotool", "windowfocus --sync " & window.Split(CChar(vbLf))(0) & " key Return")
        End While
        Assert.True(patcher.HasExited)
    End Sub

    <Fact>
    Public Sub DownloadUnpacksThePatchRemovesItAndStartsTheMainProgram()
        ' New Byte(200000) has upper bound 200000, so 200001 bytes, the length checked below.
        Dim name As String = MakePatch(New Dictionary(Of String, Byte()) From {{"version.txt", Text.Encoding.ASCII.GetBytes("1.0.3")}, {"extra.dat", New Byte(200000) {}}})
        Dim statusThreads As New List(Of Integer)
        Dim form As Patcher.Form1 = NewPatcher(name, statusThreads)
        form.UtilityThread.Join()
        ' After the Join, DoEvents runs the status changes the worker queued for the window before
        ' they are counted.
        Application.DoEvents()
        'The status is shown by the window's own thread
        Assert.Equal(4, statusThreads.Count)
        Assert.All(statusThreads, Sub(t) Assert.Equal(Thread.CurrentThread.ManagedThreadId, t))
        Assert.Equal("1.0.3", File.ReadAllText(form.application_path & "version.txt"))
        Assert.Equal(200001, New FileInfo(form.application_path & "extra.dat").Length)
        ' The downloaded zip is deleted from the program folder after unpacking.
        Assert.False(File.Exists(form.application_path & name))
        Assert.Equal(100, form.download_progress.Value)
        ' After success the main program starts with no arguments.
        Assert.Equal("started", Started(form))
    End Sub

    <Fact>
    Public Sub AMissingPatchFailsAndRestartsWithoutThePatchOffer()
        Using boxes As New MessageBoxes
            Dim form As Patcher.Form1 = NewPatcher("nosuchpatch.zip")
            form.UtilityThread.Join()
            Assert.Equal({"Patch Failed"}, boxes.Captions)
            ' After a failure it is started with the argument lpf.
            Assert.Equal("started lpf", Started(form))
        End Using
    End Sub

    <Fact>
    Public Sub CancelStopsTheDownloadAndRestartsWithoutThePatchOffer()
        ' 2,000,001 random bytes barely compress, so the download lasts long enough to cancel part
        ' way.
        Dim noise(2000000) As Byte
        Call New Random(1).NextBytes(noise)
        Dim name As String = MakePatch(New Dictionary(Of String, Byte()) From {{"big.dat", noise}})
        Using boxes As New MessageBoxes
            Dim form As Patcher.Form1 = NewPatcher(name)
            Dim until As Date = Date.Now.AddSeconds(20)
            ' Waits for the first progress, so the cancel lands during the transfer.
            While form.download_progress.Value = 0 And Date.Now < until
                Application.DoEvents()
                Thread.Sleep(50)
            End While
            ' The click handler is private, so it is called through reflection.
            Dim cancel As MethodInfo = GetType(Patcher.Form1).GetMethod("cancel_patch_Click", BindingFlags.NonPublic Or BindingFlags.Instance)
            cancel.Invoke(form, {form.cancel_patch, EventArgs.Empty})
            ' The worker must end within 20 s; the stub's Progress throws
            ' OperationCanceledException once cancelled.
            Assert.True(form.UtilityThread.Join(20000))
            Assert.Equal({"Patch Cancelled"}, boxes.Captions)
            Assert.Equal("started lpf", Started(form))
            ' Nothing from the cancelled patch is unpacked.
            Assert.False(File.Exists(form.application_path & "big.dat"))
        End Using
    End Sub

End Class
