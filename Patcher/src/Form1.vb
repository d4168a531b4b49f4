Option Strict Off
Option Explicit On 
Imports System.Runtime.InteropServices
Imports System.Configuration.Install
Imports System.ServiceProcess
Imports Microsoft.Win32
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Threading


''' <summary>
''' Updater window that downloads the archive named on the command line over FTP, unpacks it into
''' its own folder and then starts the main executable again.
''' </summary>
Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Entry point; the single-threaded apartment attribute is needed by Windows Forms, and the
    ''' message loop runs until the form closes.
    ''' </summary>
    <System.STAThread()> _
    Public Shared Sub Main()
        Application.Run(New Form1())
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' Ends with a separator so that file names can be appended directly.
    ''' </summary>
    Public application_path As String = Application.StartupPath & IO.Path.DirectorySeparatorChar
    Public UtilityThread As System.Threading.Thread
    Public patch_filename As String = ""
    ''' <summary>
    ''' Set by DownloadPatch before the transfer starts and read by UpdateProgressBar; stays zero
    ''' until then.
    ''' </summary>
    Public FileSize As Integer

    ''' <summary>
    ''' The flag is set first so that the exception raised by stopping the transfer is reported as a
    ''' cancellation rather than a failure; errors from the client are ignored.
    ''' </summary>
    Private Sub cancel_patch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancel_patch.Click
        Try
            cancelled = True
            FTPDownload.CancelTransfer()
            FTPDownload.Quit()
        Catch
        Finally
        End Try
       
    End Sub

    ''' <summary>
    ''' The first command-line argument is used as both the remote and local file name; without it
    ''' the index throws, and the catch closes the form.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            patch_filename = Environment.GetCommandLineArgs(1)
            ' The download runs on its own thread, so every control update goes through
            ' BeginInvoke.
            UtilityThread = New System.Threading.Thread(AddressOf DownloadPatch)
            UtilityThread.Start() 'Start new thread
        Catch
            'No command line args are present, instruct user to not run program
            MsgBox("This program shoud not be run interactively", MsgBoxStyle.Critical, "2142 Sig Generator - Patching Failed")
            Me.Close()
        End Try
    End Sub

    Public WithEvents FTPDownload As New EnterpriseDT.Net.Ftp.FTPClient
    Public cancelled As Boolean = False

    ''' <summary>
    ''' Raised on the download thread, not the window's thread.
    ''' </summary>
    Private Sub FTPDownload_BytesTransferred(ByVal sender As Object, ByVal e As EnterpriseDT.Net.Ftp.BytesTransferredEventArgs) Handles FTPDownload.BytesTransferred
        'Hand the byte count to the window's thread, which sets the bar
        Me.BeginInvoke(New UpdateProgressBarDelegate(AddressOf UpdateProgressBar), e.ByteCount)
    End Sub

    ''' <summary>
    ''' With 512000 bytes of a 1024000-byte file the bar is set to 50; the floating division gives
    ''' no exception when FileSize is zero, and the guard then skips the assignment.
    ''' </summary>
    Private Sub UpdateProgressBar(ByVal byteCount As Long)
        Dim download_percentage As Object = (byteCount / FileSize) * 100

        If FileSize > 0 Then download_progress.Value = CInt(download_percentage)
    End Sub

    Private Sub UpdateStatus(ByVal text As String)
        status_text.Text = text
    End Sub

    ''' <summary>
    ''' Connects, logs in anonymously, downloads in binary, extracts and restarts the main program;
    ''' any exception along the way lands in the single Catch below.
    ''' </summary>
    Public Sub DownloadPatch()

        Try
            Dim FTPConnectMode As String = "Passive"

            FTPDownload.RemoteHost = "ftp.patchserver.example"
            FTPDownload.Connect()

            Me.BeginInvoke(New UpdateStatusDelegate(AddressOf UpdateStatus), "Connecting To Patch Server..")

            FTPDownload.Login("anonymous@patchserver.example", "")

            ' The mode string is fixed, so passive mode is always chosen.
            If FTPConnectMode = "Passive" Then
                FTPDownload.ConnectMode = EnterpriseDT.Net.Ftp.FTPConnectMode.PASV
            Else
                FTPDownload.ConnectMode = EnterpriseDT.Net.Ftp.FTPConnectMode.ACTIVE
            End If

            ' Binary mode keeps the archive's bytes unchanged.
            FTPDownload.TransferType = EnterpriseDT.Net.Ftp.FTPTransferType.BINARY

            'Get the filesize of the patch we are downloading
            FileSize = CInt(FTPDownload.Size(patch_filename))

            Me.BeginInvoke(New UpdateStatusDelegate(AddressOf UpdateStatus), "Downloading...")
            FTPDownload.Get(application_path & patch_filename, patch_filename)

            FTPDownload.Quit()
            Me.BeginInvoke(New UpdateStatusDelegate(AddressOf UpdateStatus), "Patching..")
            System.Threading.Thread.Sleep(1000)
            'Extract the downloaded zip
            Dim fExtract As New ICSharpCode.SharpZipLib.Zip.FastZip
            ' Extracts every entry over the application folder.
            fExtract.ExtractZip(application_path & patch_filename, application_path, "")

            'Close the application
            TidyAndClose()
        Catch

            ' Only the cancel button sets the flag, so every other error is reported as a failure.
            If Not cancelled = True Then
                MsgBox("Failed to Download / Apply Patch", MsgBoxStyle.Critical, "Patch Failed")
            Else
                MsgBox("Downloading / Patching Cancelled", MsgBoxStyle.Critical, "Patch Cancelled")
            End If

            ' On failure or cancel, the main executable is started with the lpf argument, unlike
            ' the success path.
            Dim p As New Process()
            p.StartInfo.FileName = application_path & "2142SigGen.exe"
            p.StartInfo.WorkingDirectory = application_path
            p.StartInfo.Arguments = "lpf"
            p.Start()

            ' Close must run on the window's thread.
            Me.BeginInvoke(New MethodInvoker(AddressOf Close))

        End Try


    End Sub

    ''' <summary>
    ''' Success path: status, delete archive, pause, relaunch, close.
    ''' </summary>
    Sub TidyAndClose()
        Me.BeginInvoke(New UpdateStatusDelegate(AddressOf UpdateStatus), "Restarting..")
        'Delete the patch archive
        Try
            ' A failed delete does not stop the restart.
            System.IO.File.Delete(application_path & patch_filename)
        Catch

        End Try

        System.Threading.Thread.Sleep(1000)
        'Start the main executable
        Dim p As New Process()
        p.StartInfo.FileName = application_path & "2142SigGen.exe"
        p.StartInfo.WorkingDirectory = application_path
        p.Start()

        'Close this application
        Me.BeginInvoke(New MethodInvoker(AddressOf Close))
    End Sub

    ''' <summary>
    ''' Signatures used with BeginInvoke to reach the window's thread.
    ''' </summary>
    Public Delegate Sub UpdateProgressBarDelegate(ByVal byteCount As Long)
    Public Delegate Sub UpdateStatusDelegate(ByVal text As String)


End Class
