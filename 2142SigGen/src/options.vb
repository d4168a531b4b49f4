Imports System.IO
Public Class Options
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


#End Region

    Private Sub save_settings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles save_settings.Click
        Dim strPath As String = Application.StartupPath & "\"
        Dim file_settings As StreamWriter
        Dim strSettings As String = ""
        strSettings += default_user.Text & ","
        strSettings += default_prefix.Text & ","
        strSettings += template.Text & ","
        strSettings += default_file_name.Text & ","
        If generate_sig_on_startup.Checked = True Then
            strSettings += "Y,"
        Else
            strSettings += "N,"
        End If
        strSettings += ftp_server.Text & ","
        strSettings += ftp_port.Text & ","
        strSettings += ftp_user.Text & ","
        strSettings += ObfuscateString(ftp_password.Text) & ","
        strSettings += ftp_mode.Text & ","
        strSettings += ftp_directory.Text & ","
        strSettings += default_extension.Text
        If we_host.Checked = True Then
            strSettings += ",W"
        Else
            strSettings += ",Y"
        End If
        strSettings += "," & uniqueid.Text
        file_settings = File.CreateText(strPath & "settings.txt")
        file_settings.WriteLine(strSettings)
        file_settings.Close()
    End Sub

    Public Function ObfuscateString(ByVal sInput As String) As String
        Dim sByteVal As Integer
        Dim sBytes() As Byte
        Dim sOutput As String
        Dim sLen As Integer
        Dim i As Integer
        sBytes = System.Text.Encoding.ASCII.GetBytes(sInput)
        sInput = ""
        For Each sByteVal In sBytes
            sInput += Hex$(sByteVal)
        Next
        sOutput = ""
        sLen = sInput.Length
        For i = sLen To 1 Step -2
            sOutput += Mid$(sInput, i, 1)
        Next
        For i = sLen - 1 To 1 Step -2
            sOutput += Mid$(sInput, i, 1)
        Next
        Return sOutput
    End Function
    Public Function UnObfuscateString(ByVal sInput As String) As String
        Dim sByteVal As Byte
        Dim cInput As String
        Dim cByteVal As String
        Dim sOutput As String
        Dim sInput2 As String = ""
        Dim sInput3 As String = ""
        Dim a As Integer
        Dim r As Integer
        Dim a2 As Integer
        Dim z As Integer
        a = sInput.Length
        r = (a Mod 2)
        a2 = a \ 2
        For z = a2 + r To 1 Step -1
            If r = 0 Then
                sInput2 += Mid$(sInput, z + a2, 1)
            End If
            sInput2 += Mid$(sInput, z, 1)
            If r = 1 And z <> 1 Then
                sInput2 += Mid$(sInput, z + a2, 1)
            End If
        Next
        cInput = sInput2
        Do While Len(cInput) > 0
            cByteVal = Microsoft.VisualBasic.Left(cInput, 2)
            cInput = Microsoft.VisualBasic.Right(cInput, Len(cInput) - 2)
            sByteVal = Val("&H" & cByteVal)
            cByteVal = Chr(sByteVal)
            sOutput = sOutput + cByteVal
        Loop
        Return sOutput
    End Function

    Private Sub we_host_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles we_host.CheckedChanged
        ftp_settings.Enabled = False
    End Sub

    Private Sub you_host_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles you_host.CheckedChanged
        ftp_settings.Enabled = True
    End Sub
End Class
