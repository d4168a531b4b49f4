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
        ' Fields are appended in a fixed order with no separator after the last one. The two
        ' checkbox states become single letters: Y or N for generating on startup, and W or Y for
        ' who hosts.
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
        ' Only the password is encoded; every other field is written as typed.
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
        ' File.CreateText overwrites any existing settings.txt, so each save replaces the whole
        ' record.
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
        ' Each ASCII byte becomes its hex digits, so "AB" gives "4142".
        sBytes = System.Text.Encoding.ASCII.GetBytes(sInput)
        sInput = ""
        For Each sByteVal In sBytes
            sInput += Hex$(sByteVal)
        Next
        sOutput = ""
        sLen = sInput.Length
        ' Takes every second character counting back from the end, then the others, also
        ' backwards. For "4142" this gives "21" and then "44", so the result is "2144".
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
        Dim sDemangled As String = ""
        Dim sLen As Integer
        Dim sOdd As Integer
        Dim sHalf As Integer
        Dim i As Integer
        sLen = sInput.Length
        sOdd = (sLen Mod 2)
        sHalf = sLen \ 2
        ' Rebuilds the hex text by walking backwards and pairing second-half characters with
        ' first-half ones. For "2144", i=2 adds "4" and "1", and i=1 adds "4" and "2", giving
        ' "4142".
        For i = sHalf + sOdd To 1 Step -1
            If sOdd = 0 Then
                sDemangled += Mid$(sInput, i + sHalf, 1)
            End If
            sDemangled += Mid$(sInput, i, 1)
            If sOdd = 1 And i <> 1 Then
                sDemangled += Mid$(sInput, i + sHalf, 1)
            End If
        Next
        cInput = sDemangled
        ' Consumes the text two hex digits at a time and turns each pair back into one character.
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
        ' Changing we_host disables the FTP fields.
        ftp_settings.Enabled = False
    End Sub

    Private Sub you_host_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles you_host.CheckedChanged
        ' Changing you_host enables the FTP fields again.
        ftp_settings.Enabled = True
    End Sub
End Class
