Option Strict Off
Imports ImageQuantization
Imports EnterpriseDT.Net.Ftp
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Net.HttpWebRequest
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Net
Imports System.Text

''' <summary>
''' Main window of the signature generator. It downloads a player's stats pages and keeps them in
''' one text blob, then draws a signature onto working_image by following a template's Layout.txt,
''' and finally shows, saves or uploads the result. Templates come from zip files extracted into
''' tmp\, or in developer mode straight from dev\. temp_path names the folder in use, and every
''' drawing helper shares working_image. Generation runs on UtilityThread, while control changes go
''' through OnWindowThread.
''' </summary>
Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Worker thread for MainThread or ftp_upload. A new Thread object is assigned on each start,
    ''' so the field refers only to the most recently started one.
    ''' </summary>
    Public UtilityThread As System.Threading.Thread
    ''' <summary>
    ''' Startup folder with a trailing separator, so each relative path in this class is built by
    ''' plain concatenation, such as &lt;startup&gt;\templates\ or &lt;startup&gt;\tmp\.
    ''' </summary>
    Public application_path As String = Application.StartupPath & IO.Path.DirectorySeparatorChar
    ''' <summary>
    ''' Folder holding the active template's Layout.txt, Background.png and Preview.png. It is
    ''' normally tmp\, is set to dev\ for developer-mode runs, and is reset to tmp\ at the end of
    ''' MainThread.
    ''' </summary>
    Public temp_path As String = application_path & "tmp\"
    Public thread_running As Boolean = False
    ''' <summary>
    ''' All fetched pages for the current player, joined together. Quotes and commas are stripped,
    ''' conversion-table replacements are applied and tagged derived values are appended. It acts as
    ''' a cache that is emptied only when a different name is entered, and it is searched with the
    ''' marker pairs returned by FindValue.
    ''' </summary>
    Public retrieved_player_stats As String
    ''' <summary>
    ''' Name or PID of the previous run. It is compared case-insensitively to decide whether the
    ''' cached stats can be reused.
    ''' </summary>
    Public last_search As String = ""
    Public version As String = "1.0.2"
    ''' <summary>
    ''' Bitmap the drawing helpers paint on. MainThread loads the background into it, and
    ''' GenerateSig and the Add/Draw helpers draw on it and assign it back. MainThread then hands it
    ''' to sig_display and sets it to Nothing.
    ''' </summary>
    Public working_image As Bitmap = Nothing
    ''' <summary>
    ''' PID of the last completed signature. It is cleared when a run starts and is used as the
    ''' default file name when saving.
    ''' </summary>
    Public last_working_pid As String = ""
    Public developer_mode As Boolean = False
    ''' <summary>
    ''' Text after a compatibility: line in Layout.txt, reset by PreloadTemplate. Any non-empty
    ''' value makes AddImage draw images stretched to the layout's width and height.
    ''' </summary>
    Public template_compatibility As String = ""
    ''' <summary>
    ''' Field 13 of settings.txt, a random 8-digit number added when a 12-field settings line is
    ''' upgraded at startup; it is shown in the Options dialog.
    ''' </summary>
    Public unique_index As String
    ''' <summary>
    ''' PID found by the last search or typed directly. MainThread falls back to it when cached
    ''' stats are reused and no lookup ran.
    ''' </summary>
    Public stored_pid As String

    ''' <summary>
    ''' Checks the input and the template files, then starts MainThread on a worker thread. In
    ''' normal mode the chosen zip is extracted again into an emptied tmp\ before each run. In
    ''' developer mode the files are read from dev\ and PreloadTemplate reloads them, so edits to
    ''' the dev files show on the next click.
    ''' </summary>
    Private Sub generate_sig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles generate_sig.Click

        If developer_mode = False Then

            ' PreloadTemplate fills template_description from a description: line, so an empty
            ' label is taken to mean no template has been loaded.
            If template_description.Text = "" Then
                MsgBox("You Must Select A Template Before Generating Stats", MsgBoxStyle.Critical, "No Template Selected")
                Exit Sub
            End If

            If System.IO.File.Exists(application_path & "templates\" & template.Text & ".zip") = False Then
                MsgBox("You Must Select A Template Before Generating Stats", MsgBoxStyle.Critical, "Invalid Template Selected")
                Exit Sub
            End If

            'Clear TMP folder
            temp_path = application_path & "tmp\"
            Dim d2 As New IO.DirectoryInfo(temp_path)
            ' GetFiles lists only the files directly in tmp\, so subfolders from earlier
            ' extractions stay in place. Deleting the files keeps a previous template's Layout.txt
            ' or images from mixing with the new one.
            For Each smallFile As IO.FileInfo In d2.GetFiles()
                IO.File.Delete(temp_path & smallFile.Name)
            Next

            'Unzip the template
            Dim unzip As New FastZip
            ' Template image: lines later refer to these extracted files through a tmp\ prefix
            ' relative to the startup folder.
            unzip.ExtractZip(application_path & "templates\" & template.Text & ".zip", temp_path, "")

            ' The name check comes after the template has been unpacked. MainThread reads pid.Text
            ' itself and accepts either a numeric PID or a player name to search for.
            If pid.Text = "" Then
                MsgBox("No Player Name / PID Entered", MsgBoxStyle.Critical, "Invalid Name / PID")
                Exit Sub
            Else
                UtilityThread = New System.Threading.Thread(AddressOf MainThread)
                UtilityThread.Start()
            End If

        Else

            If pid.Text = "" Then
                MsgBox("No Player Name / PID Entered", MsgBoxStyle.Critical, "Invalid Name / PID")
                Exit Sub
            End If

            ' MainThread resets temp_path to tmp\ when it finishes, so developer mode has to point
            ' it at dev\ again on every click, before PreloadTemplate and MainThread use it.
            temp_path = application_path & "dev\"

            Dim error_string As String = ""

            If System.IO.File.Exists(temp_path & "Layout.txt") = False Then
                error_string = "File not found - Layout.txt" & vbLf
            End If

            If System.IO.File.Exists(temp_path & "Background.png") = False Then
                error_string = error_string & "File not found - Background.png" & vbLf
            End If

            If System.IO.File.Exists(temp_path & "Preview.png") = False Then
                error_string = error_string & "File not found - Preview.png"
            End If

            If error_string <> "" Then
                MsgBox(error_string, MsgBoxStyle.Critical, "Invalid Template")
                Exit Sub
            End If

            ' Reloads Preview.png and the template metadata from dev\ through the temp_path just
            ' set. It also re-enables the generate and save buttons when the three required files
            ' exist.
            PreloadTemplate()

            UtilityThread = New System.Threading.Thread(AddressOf MainThread)
            UtilityThread.Start()

        End If


    End Sub

    ''' <summary>
    ''' Produces one signature on UtilityThread. It resolves the PID, fetches and caches the
    ''' player's pages unless the same name was used last time, and appends derived values. It then
    ''' fetches extra pages named in Layout.txt, cleans the text and draws it onto Background.png
    ''' through GenerateSig. Controls are touched only through OnWindowThread, and the UI is
    ''' re-enabled after drawing and on the two reported lookup failures.
    ''' </summary>
    Public Sub MainThread()

        OnWindowThread(AddressOf disableui)
        last_working_pid = ""

        Dim player_id As String = ""

        'Check if this is a different player to the previous search
        If last_search.ToLower() <> pid.Text.ToLower() Then
            last_search = pid.Text

            'Set the variable that holds stats to ""
            retrieved_player_stats = ""
        End If

        Dim sr As System.IO.StreamReader
        Dim fs As System.IO.FileStream
        Dim Layout, LayoutFile As String

        'If the player's stats are blank
        If retrieved_player_stats = "" Then

            'Check if we need to get the PID via searching for it
            Try
                ' CInt succeeds for numeric text such as 12345678, which is then used directly as
                ' the PID. A name such as SomePlayer throws and falls through to the search below.
                Dim test As Integer = CInt(pid.Text)
                player_id = pid.Text
                stored_pid = pid.Text
            Catch ex As Exception
                Try
                    OnWindowThread(Sub() status_text.Text = "Status: Searching For Player...")
                    ' GetWebPage returns the search page as a single line with its double quotes
                    ' removed, which is why the markers below contain no quotes.
                    Dim string_in As String = GetWebPage("http://www.battlefield.ea.com/battlefield/bf2142/PlayerStats/PlayerSearchBox.aspx?Lang=US&SrchName=" & pid.Text & "&PID=&Profiles=")

                    ' Finds the label holding the exact nickname and steps back five characters;
                    ' the five characters just before that label are taken as the row index of the
                    ' matching search result. If the name is absent, InStr gives 0, the start
                    ' becomes -5 and Mid throws, which ends in the Player Not Found message.
                    Dim start_point As Integer = InStr(string_in.ToLower, "_lblnickname>" & Trim(pid.Text).ToLower & "</span>") - 5
                    Dim listcount As String = Mid(string_in, start_point, 5)
                    Dim start_text As String = "repeaterlist_" & listcount & "_hidprofileid value="
                    Dim end_text As String = " />"
                    ' The slicing pattern used throughout this class: Right keeps everything after
                    ' the first start marker, then Left cuts before the end marker. With text
                    ' ab<x>42</x> and start <x> found at position 3, Right keeps the last 11-3-3+1
                    ' = 6 characters, 42</x>; Left up to </x>, found at position 3, gives 42.
                    Dim result As String = Strings.Right(string_in.ToLower, Len(string_in.ToLower) - InStr(string_in.ToLower, start_text) - Len(start_text) + 1)
                    ' When the end marker is missing, InStr gives 0 and Left is asked for -1
                    ' characters, which throws and reports Player Not Found.
                    result = Strings.Left(result, InStr(result, end_text) - 1)

                    player_id = result
                    stored_pid = result

                Catch ex2 As Exception
                    MsgBox("Check You Have Entered a Valid Player Name", MsgBoxStyle.Critical, "Player Not Found")
                    OnWindowThread(AddressOf enableui)
                    Exit Sub
                End Try
            End Try

        End If

        'Retrieve the data
        If retrieved_player_stats = "" Then
            OnWindowThread(Sub() status_text.Text = "Status: Retrieving Player Summary...")
            ' The three pages are appended with no separator, and later lookups search the whole
            ' blob, so the first occurrence of a marker in any page wins.
            retrieved_player_stats = GetWebPage("http://battlefield.ea.com/battlefield/bf2142/PlayerSummary.aspx?Lang=us&PID=" & player_id & "&SrchName=&Profiles=")
            OnWindowThread(Sub() status_text.Text = "Status: Retrieving Player Awards...")
            retrieved_player_stats = retrieved_player_stats & GetWebPage("http://battlefield.ea.com/battlefield/bf2142/Awards.aspx?Lang=us&PID=" & player_id & "&SrchName=&Profiles=")
            OnWindowThread(Sub() status_text.Text = "Status: Retrieving Player Details...")
            retrieved_player_stats = retrieved_player_stats & GetWebPage("http://battlefield.ea.com/battlefield/bf2142/PlayerDetails.aspx?Lang=us&PID=" & player_id & "&SrchName=&Profiles=")

            ' Slices the win/loss cell with the same start/end pattern, using literal markers here
            ' rather than entries from data_table.txt.
            Dim wins_and_losses As String = Strings.Right(retrieved_player_stats, Len(retrieved_player_stats) - InStr(retrieved_player_stats, "MainContent_OverviewContent1_lblWLRatio>") - Len("MainContent_OverviewContent1_lblWLRatio>") + 1)
            wins_and_losses = Strings.Left(wins_and_losses, InStr(wins_and_losses, "</span></td>") - 1)
            wins_and_losses = wins_and_losses.Replace(" ", "")
            wins_and_losses = wins_and_losses.Replace(")", "")
            ' A cell such as 120 / 80 (1.50) becomes 120/80(1.50 and then 120/80/1.50, so
            ' splitting on / yields wins, losses and ratio.
            wins_and_losses = wins_and_losses.Replace("(", "/")
            Try
                Dim temp_array As String() = Split(wins_and_losses, "/")

                ' A ratio such as 0.75 is stored as .75. Fewer than three parts make the index
                ' throw, which is reported as an invalid PID.
                If Strings.Left(temp_array(2), 1) = "0" Then
                    temp_array(2) = Strings.Right(temp_array(2), temp_array(2).Length - 1)
                End If

                ' Derived values are appended as tagged fragments, so a marker pair such as
                ' <2142sg_special_wins> and <end2142sg_special_wins> can extract them the same way
                ' as page content.
                retrieved_player_stats = retrieved_player_stats & "<2142sg_special_wins>" & temp_array(0) & "<end2142sg_special_wins>"
                retrieved_player_stats = retrieved_player_stats & "<2142sg_special_losses>" & temp_array(1) & "<end2142sg_special_losses>"
                retrieved_player_stats = retrieved_player_stats & "<2142sg_special_wlratio>" & temp_array(2) & "<end2142sg_special_wlratio>"


                ' FindValue gives the total-time markers as start,end. The slice is then cut after
                ' its first > to drop any tag text in front of the value.
                Dim values As String() = Split(FindValue("time_total"), ",")
                Dim times_played As String = Strings.Right(retrieved_player_stats, Len(retrieved_player_stats) - InStr(retrieved_player_stats, values(0)) - Len(values(0)) + 1)
                times_played = Strings.Left(times_played, InStr(times_played, values(1)) - 1)
                times_played = Split(times_played, ">")(1)
                ' Spaces become colons, so a value such as 3 12:45 splits into 3, 12 and 45; the
                ' first two are stored as days and hours played. A non-numeric part makes CInt
                ' throw, which is reported as an invalid PID.
                times_played = times_played.Replace(" ", ":")
                Dim times_played_temp As String() = Split(times_played, ":")

                Dim first_play As Integer = CInt(times_played_temp(0))
                Dim second_play As Integer = CInt(times_played_temp(1))

                retrieved_player_stats = retrieved_player_stats & "<2142sg_special_days_played>" & first_play & "<end2142sg_special_days_played>"
                retrieved_player_stats = retrieved_player_stats & "<2142sg_special_hours_played>" & second_play & "<end2142sg_special_hours_played>"

            Catch ex As Exception
                MsgBox("Check You Have Entered a Valid PID", MsgBoxStyle.Critical, "Player Not Found")
                OnWindowThread(AddressOf enableui)
                Exit Sub
            End Try

        End If

        ' When cached stats are reused, the lookup above is skipped and player_id is still empty.
        ' The PID kept from the earlier run fills it for the url: lines and last_working_pid.
        If player_id = "" Then
            player_id = stored_pid
        End If

        OnWindowThread(Sub() status_text.Text = "Status: Retrieving Template URL's...")

        'Now retrieve the template information
        LayoutFile = "Layout.txt"
        ' Each url: line in Layout.txt names an extra page to fetch; player_pid inside the address
        ' is replaced with the resolved PID.
        sr = New System.IO.StreamReader(temp_path & LayoutFile)
        Layout = sr.ReadLine

        Do While Layout IsNot Nothing
            If Strings.Left(Layout, 4).ToLower() = "url:" Then

                Layout = Strings.Right(Layout, Layout.Length - 4)
                Layout = Layout.Replace("player_pid", player_id)

                ' After a page is appended, its URL text is appended too. On a later run with the
                ' same cached stats, InStr then finds the URL and the page is not downloaded
                ' again, so each extra page is fetched once per cached player.
                If InStr(retrieved_player_stats, Layout) <= 0 Then
                    retrieved_player_stats = retrieved_player_stats & GetWebPage(Layout)
                    retrieved_player_stats = retrieved_player_stats & Layout
                End If

            End If

            Layout = sr.ReadLine

        Loop

        sr.Close()

        'Cleanup
        retrieved_player_stats = retrieved_player_stats.Replace(",", "")
        ' Commas have just been removed, so numbers such as 1,234 read as 1234 for CInt and no
        ' value can split the comma-separated argument lists built from it. Then every from,to
        ' pair in conversion_table.txt is replaced across the whole text.
        retrieved_player_stats = ApplyConversionTable(retrieved_player_stats)

        'Generate the sig
        OnWindowThread(Sub() status_text.Text = "Status: Generating Signature...")
        ' Background.png sets the size of the signature; each helper that GenerateSig calls paints
        ' onto this bitmap through working_image.
        fs = New System.IO.FileStream(temp_path & "Background.png", IO.FileMode.Open, IO.FileAccess.Read)
        working_image = System.Drawing.Bitmap.FromStream(fs)
        fs.Close()
        ' GenerateSig draws in Layout.txt order, so later lines paint over earlier ones.
        GenerateSig(retrieved_player_stats)
        OnWindowThread(Sub() sig_display.Image = working_image)
        ' Clearing the field after handing the bitmap to the picture box leaves later drawing
        ' helpers with no image until the next run loads a background.
        working_image = Nothing

        last_working_pid = player_id

        OnWindowThread(AddressOf enableui)

        ' The click handler may have pointed temp_path at dev\; resetting it keeps later
        ' PreloadTemplate calls in normal mode on tmp\.
        temp_path = application_path & "tmp\"

        If developer_mode = True Then
            ' In developer mode the template list stays disabled after enableui, because the
            ' template comes from dev\ rather than from the list.
            OnWindowThread(Sub() template.Enabled = False)
        End If

        OnWindowThread(Sub() status_text.Text = "Idle")

    End Sub

    ''' <summary>
    ''' Applies conversion_table.txt, one from,to pair per line, as plain Replace calls in file
    ''' order, so each pair sees the output of earlier ones; the pair Foo,Bar turns every Foo into
    ''' Bar. A missing file or a line without a comma ends the work there, and the text with the
    ''' replacements made so far is returned.
    ''' </summary>
    Public Function ApplyConversionTable(ByVal string_in As String)

        Try
            Dim valuesReader As New System.IO.StreamReader(application_path & "conversion_table.txt")
            Dim temp_value As String
            Dim actual_values As String()

            Do
                temp_value = valuesReader.ReadLine
                If temp_value Is Nothing Then Exit Do
                actual_values = Split(temp_value, ",")

                string_in = string_in.Replace(actual_values(0), actual_values(1))

            Loop Until temp_value Is Nothing

            valuesReader.Close()

        Catch
        End Try

        Return string_in

    End Function

    ''' <summary>
    ''' Downloads a page with a browser-like user agent and returns its text as one line: ReadLine
    ''' drops the line breaks, the pieces are joined with nothing between them, and RemoveText
    ''' strips double quotes. Callers rely on both, for example markers like value=123 /&gt; without
    ''' quotes, and remote tables parsed only by commas. Network errors are not caught here and
    ''' reach the caller's handler.
    ''' </summary>
    Public Function GetWebPage(ByVal url As String)

        Dim stringresult As String
        Dim r As System.Net.HttpWebRequest = System.Net.WebRequest.Create(url)
        r.KeepAlive = False
        r.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; SV1; .NET CLR 2.0.50727)"
        Dim wResp As System.Net.HttpWebResponse = r.GetResponse()
        ' Encoding.Default is the system ANSI code page; the reader is late-bound through Object,
        ' which Option Strict Off allows.
        Dim sr As Object = New StreamReader(wResp.GetResponseStream(), System.Text.Encoding.Default)

        Dim s As String = sr.readline
        While (s IsNot Nothing)
            stringresult += s
            s = sr.readline
        End While

        sr.close()

        stringresult = RemoveText(stringresult)

        Return (stringresult)

    End Function

    ''' <summary>
    ''' Removes every double-quote character. The literal """" is a one-character string holding a
    ''' quote, so the loop runs once and Replace deletes all quotes; value="123" becomes value=123.
    ''' </summary>
    Private Function RemoveText(ByVal strSource As String) As String

        Dim intStep As Integer

        For intStep = 1 To Len("""")
            strSource = Replace(strSource, Mid("""", intStep, 1), "")
        Next intStep

        Return (strSource)

    End Function

    ''' <summary>
    ''' Reads Layout.txt line by line and draws each recognised command onto working_image: text:,
    ''' award:, awarda:, ranki:, avatar:, image:, flag:, progress:, map:, vehicle:, weapon: and
    ''' time:. Values come from stats_string through marker pairs returned by FindValue. Each
    ''' command has its own Try, so a bad line is skipped and the rest still draws; the error with
    ''' its line number appears only in developer mode. Lines such as url: or description: match no
    ''' branch and are ignored here.
    ''' </summary>
    Public Sub GenerateSig(ByVal stats_string As String)

        'Open Layout file in temp directory
        Dim LayoutFile As String = "Layout.txt"
        Dim reader As New System.IO.StreamReader(temp_path & LayoutFile)

        Dim Layout As String = ""
        ' Counts every line of Layout.txt from 1, including lines that are not commands, so the
        ' number in developer-mode errors matches the line in the file.
        Dim line As Integer = 1

        Layout = reader.ReadLine
        While Layout IsNot Nothing

            ' Several branches rewrite Layout before drawing, so the line as written is kept for
            ' the error message.
            Dim original_layout As String = Layout

            If Strings.Left(Layout, 5).ToLower() = "text:" Then

                Try

                    Dim args As String
                    Dim words() As String
                    Dim text_parts() As String
                    Dim found_values() As String
                    Dim joined_text As String
                    Dim text_value As String
                    Dim alignment As String
                    Dim u As Integer
                    Dim v As Integer
                    Dim x As String

                    ' Format is text,font,size,style,colour,hint,x,y with an optional ,c ,r or ,l
                    ' suffix. Without any } the line goes straight to AddText unchanged.
                    args = Strings.Right(Layout, Len(Layout) - 5)

                    '----- Look For }
                    If InStr(args, "}") > 0 Then
                        'preload alignment
                        alignment = "L"
                        ' The alignment suffix is removed before splitting so that the last seven
                        ' fields are exactly the drawing settings; it is added back later as field
                        ' 8 for AddText.
                        If Strings.Right(args.ToLower, 2) = ",c" Then
                            alignment = "C"
                            args = Strings.Left(args, args.Length - 2)
                        End If
                        If Strings.Right(args.ToLower, 2) = ",r" Then
                            alignment = "R"
                            args = Strings.Left(args, args.Length - 2)
                        End If
                        If Strings.Right(args.ToLower, 2) = ",l" Then
                            alignment = "L"
                            args = Strings.Left(args, args.Length - 2)
                        End If
                        ' Works from the end. The last seven fields (font, size, style, colour,
                        ' hint, x, y) are rejoined into args, and everything before them is joined
                        ' with no separator into joined_text, so commas inside the text part are
                        ' dropped.
                        words = Split(args, ",")
                        v = words.Length - 1
                        u = words.Length - 7
                        args = ""
                        ' After this loop v points at the last field of the text part, where the
                        ' next loop continues.
                        Do Until v < u
                            args = words(v) & "," & args
                            v = v - 1
                        Loop
                        args = Strings.Left(args, args.Length - 1)
                        joined_text = ""
                        Do Until v < 0
                            joined_text = words(v) & joined_text
                            v = v - 1
                        Loop
                        ' Marking each brace with ,,, lets one Split separate literal pieces from
                        ' {name} pieces; joined_text holds no commas here, so the marker cannot
                        ' clash with the text. Kills: {kills} becomes Kills: ,,,{kills},,, and
                        ' splits into Kills: , {kills} and an empty piece that is skipped.
                        joined_text = joined_text.Replace("{", ",,,{")
                        joined_text = joined_text.Replace("}", "},,,")
                        text_parts = Split(joined_text, ",,,")
                        x = ""
                        text_value = ""
                        For Each x In text_parts
                            If Not x = "" Then
                                If InStr(x, "}") <= 0 Then
                                    text_value = text_value & x
                                Else
                                    x = x.Replace("}", "")
                                    x = x.Replace("{", "")
                                    ' The placeholder name is looked up in data_table.txt, then in
                                    ' the template's Variables.txt. An unknown name returns
                                    ' xxx,xxx and is drawn as the text xxx.
                                    found_values = Split(FindValue(x), ",")
                                    If Not found_values(0) = "xxx" Then

                                        ' If the end marker is missing after the start marker,
                                        ' Left gets a negative length and throws, which skips the
                                        ' whole text line.
                                        Dim result As String = Strings.Right(stats_string, Len(stats_string) - InStr(stats_string, found_values(0)) - Len(found_values(0)) + 1)
                                        result = Strings.Left(result, InStr(result, found_values(1)) - 1)

                                        ' A slice longer than 1000 characters is treated as having
                                        ' no value and is drawn as 0.
                                        If result.Length > 1000 Then
                                            result = "0"
                                        End If

                                        ' The prefix box is prepended only to the player_name
                                        ' placeholder, so prefix [ABC] and name Foo draw [ABC]Foo.
                                        If x.ToLower = "player_name" Then
                                            result = prefix.Text & result
                                        End If

                                        text_value = text_value & result
                                    Else
                                        text_value = text_value & "xxx"
                                    End If
                                End If
                            End If
                        Next
                        ' Rebuilds the AddText argument list: the resolved text, the seven
                        ' settings, then the alignment letter as field 8.
                        args = text_value & "," & args & "," & alignment
                        text_value = ""
                    End If

                    AddText(args)

                Catch ex As Exception

                    ' Errors are silent outside developer mode, so a broken line just leaves its
                    ' element out of the image.
                    If developer_mode = True Then
                        Dim errorstring As String = "A template error occurred at line " & line & vbLf & vbLf
                        errorstring = errorstring & "Failing Line is: " & original_layout & vbLf & vbLf
                        errorstring = errorstring & "Program Error is: " & ex.Message
                        MsgBox(errorstring, MsgBoxStyle.Critical, "Template Error")
                    End If

                End Try

            End If

            ' award:name,x,y,w,h draws one award icon. A name without adge, such as MEDAL200, uses
            ' name_on.png when the lower-cased stats contain name_on, and name_off.png otherwise.
            If Strings.Left(Layout, 6).ToLower() = "award:" Then

                Try

                    Dim temp_values As String()

                    temp_values = Split(Strings.Right(Layout, Len(Layout) - 6), ",")

                    Dim award_value As String = temp_values(0)
                    Dim award_off As Boolean = False

                    If InStr(award_value.ToLower, "adge") <= 0 Then
                        If InStr(stats_string.ToLower, award_value.ToLower & "_on") > 0 Then
                            award_value = "images\awards\" & award_value & "_on.png"
                        Else
                            award_value = "images\awards\" & award_value & "_off.png"
                            award_off = True
                        End If
                    Else
                        ' Badge levels are checked in the order 3, 2, 1. Once one matches,
                        ' award_value holds a path and the later searches cannot match, so the
                        ' highest selected level wins. If none matched, the value has no backslash
                        ' and the _off image is used.
                        If InStr(stats_string.ToLower, award_value.ToLower & "_3_selected.gif") > 0 Then award_value = "images\awards\" & award_value & "_3.png"
                        If InStr(stats_string.ToLower, award_value.ToLower & "_2_selected.gif") > 0 Then award_value = "images\awards\" & award_value & "_2.png"
                        If InStr(stats_string.ToLower, award_value.ToLower & "_1_selected.gif") > 0 Then award_value = "images\awards\" & award_value & "_1.png"
                        If InStr(award_value, "\") <= 0 Then
                            award_value = "images\awards\" & award_value & "_off.png"
                            award_off = True
                        End If
                    End If

                    ' Puts the image path in place of the name, then passes everything after
                    ' award: to AddImage as path,x,y,w,h. Replace changes every occurrence of the
                    ' name in the line, not only the first field.
                    Layout = Layout.Replace(temp_values(0), award_value)

                    AddImage(Strings.Right(Layout, Len(Layout) - 6))

                Catch ex As Exception

                    If developer_mode = True Then
                        Dim errorstring As String = "A template error occurred at line " & line & vbLf & vbLf
                        errorstring = errorstring & "Failing Line is: " & original_layout & vbLf & vbLf
                        errorstring = errorstring & "Program Error is: " & ex.Message
                        MsgBox(errorstring, MsgBoxStyle.Critical, "Template Error")
                    End If

                End Try

            End If

            ' awarda:group,x,y,w,h,gapx,gapy,columns lays out a whole group from return_awards as
            ' a grid, filled left to right and then top to bottom. It uses the same on/off and
            ' badge-level rules as award:.
            If Strings.Left(Layout, 7).ToLower() = "awarda:" Then

                Try

                    Dim temp_values As String()
                    Dim temp_values2 As String()

                    temp_values = Split(Strings.Right(Layout, Len(Layout) - 7), ",")
                    ' return_awards gives the group's names as one comma list; an unknown group
                    ' gives Err, which is then treated as a single award name.
                    temp_values2 = Split(return_awards(temp_values(0)), ",")

                    For x As Integer = 0 To temp_values2.Length - 1

                        Dim values As String = ""
                        Dim award_value As String = temp_values2(x)

                        If InStr(award_value.ToLower, "adge") <= 0 Then
                            If InStr(stats_string.ToLower, award_value.ToLower & "_on") > 0 Then
                                award_value = "images\awards\" & award_value & "_on.png"
                            Else
                                award_value = "images\awards\" & award_value & "_off.png"
                            End If
                        Else
                            If InStr(stats_string.ToLower, award_value.ToLower & "_3_selected.gif") > 0 Then award_value = "images\awards\" & award_value & "_3.png"
                            If InStr(stats_string.ToLower, award_value.ToLower & "_2_selected.gif") > 0 Then award_value = "images\awards\" & award_value & "_2.png"
                            If InStr(stats_string.ToLower, award_value.ToLower & "_1_selected.gif") > 0 Then award_value = "images\awards\" & award_value & "_1.png"
                            If InStr(award_value, "\") <= 0 Then
                                award_value = "images\awards\" & award_value & "_off.png"
                            End If
                        End If

                        Dim startx_pos As Integer = CInt(temp_values(1))
                        Dim axis_x As Integer = x + 1
                        ' axis_x is reduced by the column count until it fits, and after the
                        ' decrement below it is the zero-based column, x mod columns. With 5
                        ' columns, award index 7 starts at 8, drops to 3 and ends as column 2. The
                        ' loop expects a positive column count.
                        Do Until axis_x <= CDbl(temp_values(7))
                            axis_x = axis_x - CDbl(temp_values(7))
                        Loop
                        axis_x = axis_x - 1
                        Dim gap_x As Integer = CInt(temp_values(3))
                        Dim multiple_x As Integer = CInt(temp_values(5))
                        ' Each step is the icon width plus the gap, so column 2 with x 10, width
                        ' 20 and gap 4 lands at 10 + 2 × 24 = 58.
                        Dim targetx_pos As Integer = startx_pos + (axis_x * (gap_x + multiple_x))
                        startx_pos = targetx_pos

                        Dim starty_pos As Integer = CInt(temp_values(2))
                        Dim axis_y As Integer = x + 1
                        Dim finalAxisY As Integer = 0
                        ' finalAxisY counts how often the column count was subtracted, giving the
                        ' zero-based row x \ columns; index 7 with 5 columns gives row 1.
                        Do Until axis_y <= CDbl(temp_values(7))
                            axis_y = axis_y - CDbl(temp_values(7))
                            finalAxisY = finalAxisY + 1
                        Loop
                        Dim gap_y As Integer = CInt(temp_values(4))
                        Dim multiple_y As Integer = CInt(temp_values(6))
                        Dim targety_pos As Integer = starty_pos + (finalAxisY * (gap_y + multiple_y))
                        starty_pos = targety_pos

                        ' Icons are drawn at the template's width and height, fields 3 and 4,
                        ' whatever size the image files have.
                        values = award_value & "," & startx_pos & "," & starty_pos & "," & temp_values(3) & "," & temp_values(4)

                        AddImage(values)

                    Next

                Catch ex As Exception

                    If developer_mode = True Then
                        Dim errorstring As String = "A template error occurred at line " & line & vbLf & vbLf
                        errorstring = errorstring & "Failing Line is: " & original_layout & vbLf & vbLf
                        errorstring = errorstring & "Program Error is: " & ex.Message
                        MsgBox(errorstring, MsgBoxStyle.Critical, "Template Error")
                    End If

                End Try

            End If

            ' ranki:x,y,w,h[,opacity] draws the player's rank insignia from images\ranks\. In
            ' developer mode a random insignia is drawn instead, so the layout can be checked
            ' against different ones.
            If Strings.Left(Layout, 6).ToLower() = "ranki:" Then

                Try

                    Dim values As String() = Split(FindValue("rank_image"), ",")
                    Dim extracted_value As String = Strings.Right(stats_string, Len(stats_string) - InStr(stats_string, values(0)) - Len(values(0)) + 1)
                    extracted_value = Strings.Left(extracted_value, InStr(extracted_value, values(1)) - 1)
                    Layout = Layout.ToLower
                    Layout = Layout.Replace("ranki:", "")

                    ' Normalises the file name: rank07.png becomes rank_07.png and then
                    ' rank_7.png, while rank10.png becomes rank_10.png and stays that way because
                    ' it holds no rank_0.
                    extracted_value = extracted_value.Replace("rank", "rank_")
                    extracted_value = extracted_value.Replace("rank_0", "rank_")

                    If developer_mode = True Then
                        Dim randomnumber As New Random
                        ' Random.Next(43) returns 0 to 42, so developer mode picks one of
                        ' rank_0.png to rank_42.png.
                        Layout = "images\ranks\rank_" & randomnumber.Next(43).ToString & ".png," & Layout
                    Else
                        Layout = "images\ranks\" & extracted_value & "," & Layout
                    End If

                    Try
                        ' Once the path is prepended, the optional opacity is field 5. When it is
                        ' missing, the index throws and the image is drawn again without an
                        ' opacity change.
                        Dim valuesrank As String() = Split(Layout, ",")
                        AddImage(Layout, valuesrank(5))
                    Catch ex As Exception
                        AddImage(Layout)
                    End Try

                Catch ex As Exception
                    If developer_mode = True Then
                        Dim errorstring As String = "A template error occurred at line " & line & vbLf & vbLf
                        errorstring = errorstring & "Failing Line is: " & original_layout & vbLf & vbLf
                        errorstring = errorstring & "Program Error is: " & ex.Message
                        MsgBox(errorstring, MsgBoxStyle.Critical, "Template Error")
                    End If
                End Try
            End If

            If Strings.Left(Layout, 7).ToLower() = "avatar:" Then

                Try
                    ' avatar:x,y,w,h[,t[,opacity]]. A t at index 4 of the raw line, counting
                    ' avatar:x as index 0, adds -t to the file name; once the path is prepended,
                    ' opacity is field 6.
                    Dim values As String() = Split(FindValue("avatar_image"), ",")
                    Dim extracted_value As String = Strings.Right(stats_string, Len(stats_string) - InStr(stats_string, values(0)) - Len(values(0)) + 1)
                    extracted_value = Strings.Left(extracted_value, InStr(extracted_value, values(1)) - 1)
                    Try
                        If (Split(Layout, ",")(4).ToLower = "t") Then
                            extracted_value = extracted_value & "-t"
                        End If
                    Catch ex As Exception
                    End Try
                    Layout = Layout.ToLower
                    Layout = Layout.Replace("avatar:", "")
                    Layout = "images\avatars\" & extracted_value & ".png," & Layout
                    Try
                        Dim valuesavatar As String() = Split(Layout, ",")
                        AddImage(Layout, valuesavatar(6))
                    Catch ex As Exception
                        AddImage(Layout)
                    End Try
                Catch ex As Exception
                    If developer_mode = True Then
                        Dim errorstring As String = "A template error occurred at line " & line & vbLf & vbLf
                        errorstring = errorstring & "Failing Line is: " & original_layout & vbLf & vbLf
                        errorstring = errorstring & "Program Error is: " & ex.Message
                        MsgBox(errorstring, MsgBoxStyle.Critical, "Template Error")
                    End If
                End Try
            End If

            ' image:file,x,y,w,h[,opacity] draws a template image. AddImage resolves paths from
            ' the startup folder, so template files get a tmp\ or dev\ prefix to reach the
            ' extracted copies.
            If Strings.Left(Layout, 6).ToLower() = "image:" Then

                Try
                    Layout = Layout.ToLower
                    Layout = Layout.Replace("image:", "")
                    If Strings.Left(Layout, 7) = "images\" Then
                        'Images from the program's folder keep their path
                    ElseIf developer_mode = True Then
                        Layout = "dev\" & Layout
                    Else
                        Layout = "tmp\" & Layout
                    End If
                    ' A value of 100 or more leaves pixels unchanged in AddImage; a missing or
                    ' non-numeric sixth field keeps this default.
                    Dim opacity As Integer = 100
                    Try
                        opacity = CInt(Split(Layout, ",")(5))
                    Catch ex As Exception
                    End Try
                    AddImage(Layout, opacity)
                Catch ex As Exception
                    If developer_mode = True Then
                        Dim errorstring As String = "A template error occurred at line " & line & vbLf & vbLf
                        errorstring = errorstring & "Failing Line is: " & original_layout & vbLf & vbLf
                        errorstring = errorstring & "Program Error is: " & ex.Message
                        MsgBox(errorstring, MsgBoxStyle.Critical, "Template Error")
                    End If
                End Try
            End If


            ' flag:x,y,w,h draws images\flags\<value>.png, where the value is the slice between
            ' the flag markers.
            If Strings.Left(Layout, 5).ToLower() = "flag:" Then

                Try
                    Dim values As String() = Split(FindValue("flag"), ",")
                    Dim extracted_value As String = Strings.Right(stats_string, Len(stats_string) - InStr(stats_string, values(0)) - Len(values(0)) + 1)
                    extracted_value = Strings.Left(extracted_value, InStr(extracted_value, values(1)) - 1)
                    Layout = Layout.ToLower
                    Layout = Layout.Replace("flag:", "")
                    Layout = "images\flags\" & extracted_value & ".png," & Layout
                    AddImage(Layout)

                Catch ex As Exception

                    If developer_mode = True Then
                        Dim errorstring As String = "A template error occurred at line " & line & vbLf & vbLf
                        errorstring = errorstring & "Failing Line is: " & original_layout & vbLf & vbLf
                        errorstring = errorstring & "Program Error is: " & ex.Message
                        MsgBox(errorstring, MsgBoxStyle.Critical, "Template Error")
                    End If

                End Try

            End If

            ' progress:x,y,w,h,fill,font,size,style,textcolour,hint,textoffset[,transparency[,b[,bordercolour]]]
            ' draws a bar showing how far the score has moved from the current rank's threshold
            ' towards the next rank. The X of Y text is drawn centred over the bar.
            If Strings.Left(Layout, 9).ToLower() = "progress:" Then

                Try

                    Dim temp_values As String()
                    temp_values = Split(Strings.Right(Layout, Len(Layout) - 9), ",")

                    'Add border if set
                    Try
                        If temp_values(12).ToLower = "b" Then
                            Dim graphics_object As Graphics = Nothing
                            Dim temp_object As Bitmap = working_image
                            graphics_object = Graphics.FromImage(temp_object)

                            ' The border is drawn on a bitmap two pixels larger than the bar and
                            ' placed one pixel up and to the left. A DrawRectangle of w+1 by h+1
                            ' covers pixels 0 to w+1, so the 1-pixel outline sits just outside the
                            ' bar.
                            Dim temp_bitmap As Bitmap = New Bitmap(CInt(temp_values(2)) + 2, CInt(temp_values(3)) + 2)
                            Dim temp_graphics As Graphics = Nothing
                            temp_graphics = Graphics.FromImage(temp_bitmap)
                            ' The border colour defaults to the text colour in field 8. Field 13
                            ' replaces it when present; when it is missing, the index throws
                            ' inside the inner Try and the default is kept.
                            Dim pen1 As New Pen(Color.FromName(temp_values(8)))

                            Try
                                pen1.Color = Color.FromName(temp_values(13))
                            Catch exc As Exception
                            End Try

                            temp_graphics.DrawRectangle(pen1, 0, 0, CInt(temp_values(2)) + 1, CInt(temp_values(3)) + 1)

                            graphics_object.DrawImage(temp_bitmap, CInt(temp_values(0)) - 1, CInt(temp_values(1)) - 1, CInt(temp_values(2)) + 2, CInt(temp_values(3)) + 2)
                            working_image = temp_object
                        End If
                    Catch
                    End Try


                    Dim extracted_player_value As String = ""
                    Dim values As String() = Split(FindValue("player_progress_under"), ",")
                    extracted_player_value = Strings.Right(stats_string, Len(stats_string) - InStr(stats_string, values(0)) - Len(values(0)) + 1)
                    extracted_player_value = Strings.Left(extracted_player_value, InStr(extracted_player_value, values(1)) - 1)

                    ' When the player_progress_under slice is longer than 50 characters, the
                    ' player_progress_over marker pair is used instead.
                    If extracted_player_value.Length > 50 Then
                        extracted_player_value = ""
                        Dim values0 As String() = Split(FindValue("player_progress_over"), ",")
                        extracted_player_value = Strings.Right(stats_string, Len(stats_string) - InStr(stats_string, values0(0)) - Len(values0(0)) + 1)
                        extracted_player_value = Strings.Left(extracted_player_value, InStr(extracted_player_value, values0(1)) - 1)
                    End If

                    Dim extracted_rank_value As String = ""
                    Dim values2 As String() = Split(FindValue("rank_image"), ",")
                    extracted_rank_value = Strings.Right(stats_string, Len(stats_string) - InStr(stats_string, values2(0)) - Len(values2(0)) + 1)
                    extracted_rank_value = Strings.Left(extracted_rank_value, InStr(extracted_rank_value, values2(1)) - 1)

                    ' Turns an insignia name such as rank07.png into 07, the key that
                    ' ReturnRankScore expects.
                    extracted_rank_value = extracted_rank_value.ToLower
                    extracted_rank_value = extracted_rank_value.Replace(".png", "")
                    extracted_rank_value = extracted_rank_value.Replace("rank", "")

                    Dim rank_score As String = ReturnRankScore(extracted_rank_value)

                    Dim player_values As String() = Split(extracted_player_value, " of ")

                    Dim absolute_player_score As Integer
                    Dim absolute_player_score_next_rank As Integer
                    Dim final_x_value As Integer

                    ' Fills the bar with the score gained since the rank threshold, over the span
                    ' to the next target. For rank 07 (threshold 750) and text 900 of 1050,
                    ' (900-750)/(1050-750) × width 200 gives 100 pixels. A score above the target
                    ' fills the whole width.
                    If CInt(player_values(0)) <= CInt(player_values(1)) Then
                        absolute_player_score_next_rank = CInt(CDbl(player_values(1)) - CDbl(rank_score))
                        absolute_player_score = CInt(CDbl(player_values(0)) - CDbl(rank_score))
                        final_x_value = CInt((absolute_player_score / absolute_player_score_next_rank) * CDbl(temp_values(2)))
                    Else
                        final_x_value = CInt(temp_values(2))
                    End If

                    ' A score of exactly 0 draws no bar, only the text.
                    If Not player_values(0) = "0" Then

                        Try

                            Dim transparency As Integer = CInt(temp_values(11))

                            Dim tempColorScale As Color = Color.FromName(temp_values(4))
                            ' Field 11 is a percentage of the colour's own alpha. 50 with an
                            ' opaque colour gives 127.5, which CInt rounds half-to-even to 128. A
                            ' missing field throws and the colour is used unchanged.
                            Dim tempColor As Color = Color.FromArgb(CInt(transparency * tempColorScale.A / 100), tempColorScale.R, tempColorScale.G, tempColorScale.B)

                            AddRectangle(temp_values(0), temp_values(1), final_x_value, temp_values(3), tempColor)

                        Catch

                            AddRectangle(temp_values(0), temp_values(1), final_x_value, temp_values(3), Color.FromName(temp_values(4)))

                        End Try

                    End If

                    'Adjust text string so it fits horizontally
                    Dim font_size As Integer = CInt(temp_values(6))
                    Dim font_style As FontStyle
                    If temp_values(7).ToLower = "bold" Then
                        font_style = FontStyle.Bold
                    Else
                        font_style = FontStyle.Regular
                    End If
                    Dim fontObject As New System.Drawing.Font(temp_values(5), font_size, font_style)
                    Dim g As Graphics = Me.CreateGraphics()
                    ' The text width is measured on the form's graphics and used to centre the
                    ' text: with x 10, width 200 and text 60 pixels wide, x becomes 10 +
                    ' (200-60)/2 = 80.
                    Dim stringSize As Size = g.MeasureString(extracted_player_value, fontObject).ToSize()
                    Dim stringWidth As Integer = stringSize.Width
                    ' The text's y is the bar's y plus the offset in field 10.
                    Dim stringHeight As Integer = CInt(temp_values(1)) + CInt(temp_values(10))
                    temp_values(0) = CDbl(temp_values(0)) + ((CDbl(temp_values(2)) - stringWidth) / 2)

                    ' The AddText argument list has no alignment field, so the text is
                    ' left-aligned at the centred x.
                    Dim temp_string As String = extracted_player_value & "," & temp_values(5) & "," & temp_values(6) & "," & temp_values(7) & "," & temp_values(8) & "," & temp_values(9) & "," & temp_values(0) & "," & stringHeight

                    AddText(temp_string)

                Catch ex As Exception

                    If developer_mode = True Then
                        Dim errorstring As String = "A template error occurred at line " & line & vbLf & vbLf
                        errorstring = errorstring & "Failing Line is: " & original_layout & vbLf & vbLf
                        errorstring = errorstring & "Program Error is: " & ex.Message
                        MsgBox(errorstring, MsgBoxStyle.Critical, "Template Error")
                    End If

                End Try

            End If

            ' Map names are lower-cased and spaces become underscores, so the value Some Map loads
            ' images\maps\some_map.png.
            If Strings.Left(Layout, 4).ToLower() = "map:" Then

                Try
                    Dim values As String() = Split(FindValue("fav_map"), ",")
                    Dim extracted_value As String = Strings.Right(stats_string, Len(stats_string) - InStr(stats_string, values(0)) - Len(values(0)) + 1)
                    extracted_value = Strings.Left(extracted_value, InStr(extracted_value, values(1)) - 1)
                    extracted_value = extracted_value.ToLower
                    '----- Convert spaces to underscore
                    extracted_value = extracted_value.Replace(" ", "_")
                    Layout = Layout.ToLower
                    Layout = Layout.Replace("map:", "")
                    Layout = "images\maps\" & extracted_value & ".png," & Layout
                    AddImage(Layout)
                Catch ex As Exception
                    If developer_mode = True Then
                        Dim errorstring As String = "A template error occurred at line " & line & vbLf & vbLf
                        errorstring = errorstring & "Failing Line is: " & original_layout & vbLf & vbLf
                        errorstring = errorstring & "Program Error is: " & ex.Message
                        MsgBox(errorstring, MsgBoxStyle.Critical, "Template Error")
                    End If
                End Try
            End If

            ' vehicle:x,y,w,h draws images\vehicles\<value>.png, using the slice as found, without
            ' lower-casing.
            If Strings.Left(Layout, 8).ToLower() = "vehicle:" Then

                Try
                    Dim values As String() = Split(FindValue("fav_vehicle"), ",")
                    Dim extracted_value As String = Strings.Right(stats_string, Len(stats_string) - InStr(stats_string, values(0)) - Len(values(0)) + 1)
                    extracted_value = Strings.Left(extracted_value, InStr(extracted_value, values(1)) - 1)
                    Layout = Layout.ToLower
                    Layout = Layout.Replace("vehicle:", "")
                    Layout = "images\vehicles\" & extracted_value & ".png," & Layout
                    AddImage(Layout)
                Catch ex As Exception
                    If developer_mode = True Then
                        Dim errorstring As String = "A template error occurred at line " & line & vbLf & vbLf
                        errorstring = errorstring & "Failing Line is: " & original_layout & vbLf & vbLf
                        errorstring = errorstring & "Program Error is: " & ex.Message
                        MsgBox(errorstring, MsgBoxStyle.Critical, "Template Error")
                    End If
                End Try
            End If

            ' The same t-suffix rule as avatar:, with no opacity field.
            If Strings.Left(Layout, 7).ToLower() = "weapon:" Then

                Try
                    Dim values As String() = Split(FindValue("fav_weapon"), ",")
                    Dim extracted_value As String = Strings.Right(stats_string, Len(stats_string) - InStr(stats_string, values(0)) - Len(values(0)) + 1)
                    extracted_value = Strings.Left(extracted_value, InStr(extracted_value, values(1)) - 1)
                    Try
                        If (Split(Layout, ",")(4).ToLower = "t") Then
                            extracted_value = extracted_value & "-t"
                        End If
                    Catch ex As Exception
                    End Try
                    Layout = Layout.ToLower
                    Layout = Layout.Replace("weapon:", "")
                    Layout = "images\weapons\" & extracted_value & ".png," & Layout
                    AddImage(Layout)
                Catch ex As Exception
                    If developer_mode = True Then
                        Dim errorstring As String = "A template error occurred at line " & line & vbLf & vbLf
                        errorstring = errorstring & "Failing Line is: " & original_layout & vbLf & vbLf
                        errorstring = errorstring & "Program Error is: " & ex.Message
                        MsgBox(errorstring, MsgBoxStyle.Critical, "Template Error")
                    End If
                End Try
            End If

            ' time:pie,... or time:bar,... splits total play time into lone wolf, squad member,
            ' squad leader and commander shares. The five minute totals are placed in front of the
            ' template fields, so DrawTimePie and DrawTimeBar read the totals at 0 to 4, position
            ' and size at 5 to 8, colours at 9 to 12 and opacity at 13.
            If Strings.Left(Layout, 5).ToLower() = "time:" Then

                Try
                    Dim dor As String
                    Dim values As String() = Split(FindValue("time_total"), ",")
                    dor = Strings.Right(stats_string, Len(stats_string) - InStr(stats_string, values(0)) - Len(values(0)) + 1)
                    dor = ParseTime(Strings.Left(dor, InStr(dor, values(1)) - 1).Replace(" ", ":"))

                    Dim dol As String
                    values = Split(FindValue("time_lone_wolf"), ",")
                    dol = Strings.Right(stats_string, Len(stats_string) - InStr(stats_string, values(0)) - Len(values(0)) + 1)
                    dol = ParseTime(Strings.Left(dol, InStr(dol, values(1)) - 1).Replace(" ", ":"))

                    Dim dos As String
                    values = Split(FindValue("time_squad_member"), ",")
                    dos = Strings.Right(stats_string, Len(stats_string) - InStr(stats_string, values(0)) - Len(values(0)) + 1)
                    dos = ParseTime(Strings.Left(dos, InStr(dos, values(1)) - 1).Replace(" ", ":"))

                    Dim dosl As String
                    values = Split(FindValue("time_squad_leader"), ",")
                    dosl = Strings.Right(stats_string, Len(stats_string) - InStr(stats_string, values(0)) - Len(values(0)) + 1)
                    dosl = ParseTime(Strings.Left(dosl, InStr(dosl, values(1)) - 1).Replace(" ", ":"))

                    Dim doc As String
                    values = Split(FindValue("time_commander"), ",")
                    doc = Strings.Right(stats_string, Len(stats_string) - InStr(stats_string, values(0)) - Len(values(0)) + 1)
                    doc = ParseTime(Strings.Left(doc, InStr(doc, values(1)) - 1).Replace(" ", ":"))

                    Layout = Layout.ToLower
                    Layout = Layout.Replace("time:", "")

                    '----- PIE CHART
                    Layout = dor & "," & dol & "," & dos & "," & dosl & "," & doc & "," & Layout

                    ' Both checks run, so a line containing both pie, and bar, draws both shapes.
                    ' The line has been lower-cased, so Pie also matches.
                    If InStr(Layout, "pie,") > 0 Then
                        Layout = Layout.Replace("pie,", "")
                        DrawTimePie(Layout)
                    End If

                    If InStr(Layout, "bar,") > 0 Then
                        Layout = Layout.Replace("bar,", "")
                        DrawTimeBar(Layout)
                    End If

                Catch ex As Exception

                    If developer_mode = True Then
                        Dim errorstring As String = "A template error occurred at line " & line & vbLf & vbLf
                        errorstring = errorstring & "Failing Line is: " & original_layout & vbLf & vbLf
                        errorstring = errorstring & "Program Error is: " & ex.Message
                        MsgBox(errorstring, MsgBoxStyle.Critical, "Template Error")
                    End If
                End Try

            End If

            Layout = reader.ReadLine
            line = line + 1
        End While
        reader.Close()

    End Sub

    ''' <summary>
    ''' Draws four pie slices, each sized by its share of the total time. GDI+ angles start at 3
    ''' o'clock and grow clockwise, so -90 is 12 o'clock. The lone wolf, squad member and squad
    ''' leader slices follow each other clockwise from the top, and the commander slice is drawn
    ''' anticlockwise from the top, so rounding gaps or overlaps fall between the leader and
    ''' commander slices.
    ''' </summary>
    Public Sub DrawTimePie(ByVal time_in As String)

        Dim time_degree() As String = Split(time_in, ",")
        Dim degreesl As Integer = 0
        Dim degreesw As Integer = 0
        Dim degreesb As Integer = 0
        Dim degreesa As Integer = 0

        ' Each share becomes whole degrees; ParseTime turns a zero total into 1, so the divisor is
        ' not zero. With a total of 100 and parts 25, 50, 15 and 10 this gives 90, 180, 54 and 36:
        ' the slices span -90 to 0, 0 to 180 and 180 to 234, and the last runs from -90 back to
        ' -126, which is 234.
        degreesl = CInt(CInt(time_degree(1)) / CInt(time_degree(0)) * 360)
        degreesw = CInt(CInt(time_degree(2)) / CInt(time_degree(0)) * 360)
        degreesb = CInt(CInt(time_degree(3)) / CInt(time_degree(0)) * 360)
        degreesa = CInt(CInt(time_degree(4)) / CInt(time_degree(0)) * 360)

        Dim graphics_object As Graphics = Nothing
        Dim temp_object As Bitmap = working_image
        graphics_object = Graphics.FromImage(temp_object)

        Dim startx As Integer = CInt(time_degree(5))
        Dim starty As Integer = CInt(time_degree(6))
        Dim piewidth As Integer = CInt(time_degree(7))
        Dim pieheight As Integer = CInt(time_degree(8))


        Dim degreesm As Integer
        Dim sweep As Integer
        degreesm = -90
        sweep = degreesl
        graphics_object.SmoothingMode = SmoothingMode.AntiAlias
        ' Field 13 is an opacity percentage scaled by 2.55 to an alpha from 0 to 255; 100 gives
        ' 255.
        graphics_object.FillPie(New System.Drawing.SolidBrush(Color.FromArgb(CInt(time_degree(13) * 2.55), Color.FromName(time_degree(9)))), startx, starty, piewidth, pieheight, degreesm, sweep)
        degreesm = degreesm + degreesl
        sweep = degreesw
        graphics_object.FillPie(New System.Drawing.SolidBrush(Color.FromArgb(CInt(time_degree(13) * 2.55), Color.FromName(time_degree(10)))), startx, starty, piewidth, pieheight, degreesm, sweep)
        degreesm = degreesm + degreesw
        sweep = degreesb
        graphics_object.FillPie(New System.Drawing.SolidBrush(Color.FromArgb(CInt(time_degree(13) * 2.55), Color.FromName(time_degree(11)))), startx, starty, piewidth, pieheight, degreesm, sweep)
        degreesm = -90
        sweep = degreesa * -1
        graphics_object.FillPie(New System.Drawing.SolidBrush(Color.FromArgb(CInt(time_degree(13) * 2.55), Color.FromName(time_degree(12)))), startx, starty, piewidth, pieheight, degreesm, sweep)

        working_image = temp_object

    End Sub

    ''' <summary>
    ''' Draws the same four shares as one horizontal bar made of thick lines. The first three widths
    ''' are rounded from their shares and the commander part takes the rest, so the pieces add up to
    ''' exactly the bar width. Width 200 with shares of 25%, 50% and 15% gives 50, 100 and 30,
    ''' leaving 20.
    ''' </summary>
    Public Sub DrawTimeBar(ByVal time_in As String)

        Dim time_value() As String = Split(time_in, ",")

        Dim startx As Integer = CInt(time_value(5))
        Dim starty As Integer = CInt(time_value(6))
        Dim barwidth As Integer = CInt(time_value(7))
        Dim barheight As Integer = CInt(time_value(8))
        Dim wolf_width As Integer = CDbl(time_value(1)) / CDbl(time_value(0)) * barwidth
        Dim member_width As Integer = CDbl(time_value(2)) / CDbl(time_value(0)) * barwidth
        Dim leader_width As Integer = CDbl(time_value(3)) / CDbl(time_value(0)) * barwidth
        Dim commander_width As Integer = barwidth - wolf_width - member_width - leader_width

        Dim graphics_object As Graphics = Nothing
        Dim temp_object As Bitmap = working_image
        graphics_object = Graphics.FromImage(temp_object)

        'Draw line
        graphics_object.DrawLine((New Pen(New SolidBrush(Color.FromArgb(CDbl(time_value(13)) * 2.55, Color.FromName(time_value(9)))), barheight)), startx, starty, startx + wolf_width, starty)
        ' A pen as wide as barheight is centred on each line, so the bar spans half the height
        ' above and below starty; height 10 at y 50 covers roughly 45 to 55.
        graphics_object.DrawLine((New Pen(New SolidBrush(Color.FromArgb(CDbl(time_value(13)) * 2.55, Color.FromName(time_value(10)))), barheight)), startx + wolf_width, starty, startx + wolf_width + member_width, starty)
        graphics_object.DrawLine((New Pen(New SolidBrush(Color.FromArgb(CDbl(time_value(13)) * 2.55, Color.FromName(time_value(11)))), barheight)), startx + wolf_width + member_width, starty, startx + wolf_width + member_width + leader_width, starty)
        graphics_object.DrawLine((New Pen(New SolidBrush(Color.FromArgb(CDbl(time_value(13)) * 2.55, Color.FromName(time_value(12)))), barheight)), startx + wolf_width + member_width + leader_width, starty, startx + wolf_width + member_width + leader_width + commander_width, starty)

        working_image = temp_object

    End Sub

    ''' <summary>
    ''' Turns a slice such as x&gt;3:12:45 into minutes. Callers have already turned spaces into
    ''' colons; the text after the first &gt; is read as days, hours and minutes, so 3 × 1440 + 12 ×
    ''' 60 + 45 = 5085. A result of 0 becomes 1, so the time shapes can divide by the total.
    ''' </summary>
    Public Function ParseTime(ByVal time_in As String)

        time_in = Split(time_in, ">")(1)
        Dim formatted_time() As String = Split(time_in, ":")
        Dim minutes As String = CInt(formatted_time(0) * 1440) + CInt(formatted_time(1) * 60) + CInt(formatted_time(2))
        If minutes = "0" Then
            minutes = "1"
        End If
        Return minutes

    End Function

    ''' <summary>
    ''' Draws the image file described by path,x,y,w,h, with the path relative to the startup
    ''' folder, onto working_image. A missing file draws nothing and raises no error. An opacity
    ''' below 100 scales each visible pixel's alpha by that percentage; the default 999, or any
    ''' value of 100 or more, leaves the pixels as loaded.
    ''' </summary>
    Public Sub AddImage(ByVal textstring As String, Optional ByVal opacity As Integer = 999)

        Dim strArray() As String = textstring.Split(",")

        Dim x_pos As Integer = CInt(strArray(1))
        Dim y_pos As Integer = CInt(strArray(2))

        Dim x_size As Integer = CInt(strArray(3))
        Dim y_size As Integer = CInt(strArray(4))

        Dim graphics_object As Graphics = Nothing
        Dim temp_object As Bitmap = working_image
        graphics_object = Graphics.FromImage(temp_object)

        Dim temp_image As String = strArray(0)

        If System.IO.File.Exists(application_path & temp_image) = True Then

            Dim fs As New System.IO.FileStream(application_path & temp_image, IO.FileMode.Open, IO.FileAccess.Read)
            Dim temp_bitmap_before As Bitmap = System.Drawing.Bitmap.FromStream(fs)
            fs.Close()

            If opacity < 100 Then

                Dim x As Integer
                Dim y As Integer

                For x = 0 To temp_bitmap_before.Width - 1
                    For y = 0 To temp_bitmap_before.Height - 1
                        ' Works one pixel at a time with GetPixel and SetPixel. With opacity 40, a
                        ' pixel of alpha 200 becomes 80; fully transparent pixels are left as they
                        ' are.
                        Dim pixelData As Color = temp_bitmap_before.GetPixel(x, y)
                        If Not pixelData.A = 0 Then
                            Dim newAlpha As Integer = CInt(opacity * pixelData.A / 100)
                            Dim newColor As Color = Color.FromArgb(newAlpha, pixelData.R, pixelData.G, pixelData.B)
                            temp_bitmap_before.SetPixel(x, y, newColor)
                        End If
                    Next
                Next

            End If

            'Resize Image if needed
            If temp_bitmap_before.Width <> x_size Or temp_bitmap_before.Height <> y_size Then
                ' Resampled with high-quality bicubic interpolation, and only when the file's
                ' pixel size differs from the requested width and height.
                temp_bitmap_before = ImageResize(temp_bitmap_before, x_size, y_size)
            End If

            'Use different mode if templates compatibility
            If template_compatibility = "" Then
                ' Without a compatibility: line, the point overload sizes the image from its own
                ' resolution; with one, the image is forced to the layout's width and height.
                graphics_object.DrawImage(temp_bitmap_before, x_pos, y_pos)
            Else
                graphics_object.DrawImage(temp_bitmap_before, x_pos, y_pos, x_size, y_size)
            End If

            working_image = temp_object

        End If

    End Sub

    ''' <summary>
    ''' Draws a 1-pixel line in the given colour from (x, y) to (x + x_size, y + y_size) onto
    ''' working_image.
    ''' </summary>
    Public Sub AddLine(ByVal x_pos As Integer, ByVal y_pos As Integer, ByVal x_size As Integer, ByVal y_size As Integer, ByVal colour As Color)

        Dim graphics_object As Graphics = Nothing
        Dim temp_object As Bitmap = working_image
        graphics_object = Graphics.FromImage(temp_object)

        Dim temp_bitmap As Bitmap = New Bitmap(x_size, y_size)
        Dim temp_graphics As Graphics = Graphics.FromImage(temp_bitmap)
        Dim pen1 As New Pen(colour, 1)

        graphics_object.DrawLine(pen1, x_pos, y_pos, x_pos + x_size, y_pos + y_size)

        working_image = temp_object

    End Sub

    ''' <summary>
    ''' Fills a rectangle by drawing y_size horizontal 1-pixel lines, moving down one row per line;
    ''' each runs from x to x + x_size - 1. The colour's alpha is kept, which gives the progress bar
    ''' its transparency.
    ''' </summary>
    Public Sub AddRectangle(ByVal x_pos As Integer, ByVal y_pos As Integer, ByVal x_size As Integer, ByVal y_size As Integer, ByVal colour As Color)

        Dim graphics_object As Graphics = Nothing
        Dim temp_object As Bitmap = working_image
        graphics_object = Graphics.FromImage(temp_object)

        Dim temp_bitmap As Bitmap = New Bitmap(x_size, y_size)
        Dim temp_graphics As Graphics = Graphics.FromImage(temp_bitmap)
        Dim pen1 As New Pen(colour, 1)
        Dim y As Integer

        For y = y_size To 1 Step -1
            graphics_object.DrawLine(pen1, x_pos, y_pos, x_pos + x_size - 1, y_pos)
            y_pos = y_pos + 1
        Next

        working_image = temp_object

    End Sub

    ''' <summary>
    ''' Rebuilds the template list from the zip files in templates\ each time the box is clicked,
    ''' showing names without .zip. An unreadable folder leaves the list empty.
    ''' </summary>
    Private Sub template_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles template.Click

        'Populate with templates
        Me.template.Items.Clear()

        Try
            Dim d As New IO.DirectoryInfo(application_path & "templates\")
            Dim s As IO.FileSystemInfo() = d.GetFileSystemInfos()
            Dim file As IO.FileSystemInfo
            Dim r As String

            For Each file In s
                If Strings.Right(file.Name, 4) = ".zip" Then
                    r = Strings.Left(file.Name, Len(file.Name) - 4)
                    Me.template.Items.AddRange(New Object() {r})
                End If
            Next
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Despite its name, this handles SelectedValueChanged, so picking a template extracts and
    ''' previews it at once.
    ''' </summary>
    Private Sub template_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles template.SelectedValueChanged

        PreloadTemplate()

    End Sub

    ''' <summary>
    ''' Prepares and previews the template in temp_path. In normal mode it empties tmp\ and extracts
    ''' the zip named in the template box. It then checks for Layout.txt, Background.png and
    ''' Preview.png, enabling the generate and save buttons only when all three exist. Finally it
    ''' shows Preview.png and its size and reads the description:, author:, homepage: and
    ''' compatibility: lines. Developer-mode callers point temp_path at dev\ first.
    ''' </summary>
    Public Sub PreloadTemplate()

        sig_display.Image = Nothing

        If developer_mode = False Then

            'Clear TMP folder
            Dim d2 As New IO.DirectoryInfo(temp_path)
            For Each smallFile As IO.FileInfo In d2.GetFiles()
                IO.File.Delete(temp_path & smallFile.Name)
            Next

            'Unzip the template
            Dim unzip As New FastZip
            unzip.ExtractZip(application_path & "templates\" & template.Text & ".zip", temp_path, "")

        End If

        Dim error_string As String = ""

        If System.IO.File.Exists(temp_path & "Layout.txt") = False Then
            error_string = "File not found - Layout.txt" & vbLf
        End If

        If System.IO.File.Exists(temp_path & "Background.png") = False Then
            error_string = error_string & "File not found - Background.png" & vbLf
        End If

        If System.IO.File.Exists(temp_path & "Preview.png") = False Then
            error_string = error_string & "File not found - Preview.png"
        End If

        If error_string <> "" Then
            MsgBox(error_string, MsgBoxStyle.Critical, "Invalid Template")
            generate_sig.Enabled = False
            save_sig.Enabled = False
            Exit Sub
        Else
            generate_sig.Enabled = True
            save_sig.Enabled = True
        End If

        'Load preview image
        Dim fs2 As New System.IO.FileStream(temp_path & "Preview.png", IO.FileMode.Open, IO.FileAccess.Read)
        Dim Sig_display_temp As System.Drawing.Image = System.Drawing.Image.FromStream(fs2)
        fs2.Close()

        ' Shows Preview.png's pixel size, for example 400 by 100 pixels.
        image_size.Text = Sig_display_temp.Width & " by " & Sig_display_temp.Height & " pixels"
        sig_display.Image = Sig_display_temp

        'load template details
        Dim LayoutFile As String = "Layout.txt"
        Dim reader As New System.IO.StreamReader(temp_path & LayoutFile)

        ' Reset before reading, so a template without a compatibility: line puts AddImage back to
        ' point-overload drawing.
        template_compatibility = ""

        Dim Layout As String = reader.ReadLine
        While Layout IsNot Nothing
            ' Prefixes are matched case-insensitively and the rest of the line is kept as written.
            ' The description, author and homepage labels change only when their line exists, so a
            ' template lacking one keeps the previous template's text.
            If Strings.Left(Layout, 12).ToLower() = "description:" Then template_description.Text = Strings.Right(Layout, Len(Layout) - 12)
            If Strings.Left(Layout, 7).ToLower() = "author:" Then template_author.Text = Strings.Right(Layout, Len(Layout) - 7)
            If Strings.Left(Layout, 9).ToLower() = "homepage:" Then template_homepage.Text = Strings.Right(Layout, Len(Layout) - 9)
            If Strings.Left(Layout, 14).ToLower() = "compatibility:" Then template_compatibility = Strings.Right(Layout, Len(Layout) - 14)
            Layout = reader.ReadLine
        End While
        reader.Close()

    End Sub

    ''' <summary>
    ''' Draws the fixed parts of a template described in templates\&lt;name&gt;.txt. Text: lines
    ''' without placeholders go through AddText onto working_image, and award: lines go through
    ''' AddMedalPreload onto the picture box image. The .txt name is built by dropping the last four
    ''' characters of the template box text.
    ''' </summary>
    Public Sub PrePopulate()

        Dim LayoutFile As String = Strings.Left(template.Text, Len(template.Text) - 4) & ".txt"
        Dim reader As New System.IO.StreamReader(application_path & "templates\" & LayoutFile)

        Dim Layout As String = reader.ReadLine
        While Layout IsNot Nothing
            If Strings.Left(Layout, 5).ToLower() = "text:" Then
                If InStr(Layout, "}") <= 0 Then
                    AddText(Strings.Right(Layout, Len(Layout) - 5))
                End If
            End If

            'check for a medal
            If Strings.Left(Layout, 6).ToLower() = "award:" Then
                AddMedalPreload(Strings.Right(Layout, Len(Layout) - 6))
            End If

            Layout = reader.ReadLine
        End While
        reader.Close()

    End Sub

    ''' <summary>
    ''' Draws text from text,font,size,style,colour,hint,x,y[,align] onto working_image. Only bold
    ''' selects a bold style. The hint aa, sb or ct picks the text rendering mode, and other values
    ''' keep the default. Alignment c or r moves x left by half or all of the measured width, so
    ''' text 60 pixels wide at x 100 starts at 70 when centred or at 40 when right-aligned.
    ''' </summary>
    Public Sub AddText(ByVal textstring As String)

        Dim strArray() As String = textstring.Split(",")

        Dim font_name As String = strArray(1)
        Dim font_size As Integer = CInt(strArray(2))
        Dim font_style As FontStyle

        If strArray(3).ToLower() = "bold" Then
            font_style = FontStyle.Bold
        Else
            font_style = FontStyle.Regular
        End If

        Dim font_colour As Color = New Color()
        ' Color.FromName accepts names such as white; an unknown name yields a colour with all
        ' ARGB components zero, so the text is fully transparent.
        font_colour = Color.FromName(strArray(4))

        Dim graphics_object As Graphics
        Dim temp_object As Bitmap = working_image
        graphics_object = Graphics.FromImage(temp_object)

        Dim fontObject As New System.Drawing.Font(font_name, font_size, font_style)
        Dim myBrush As New SolidBrush(font_colour)

        Select Case strArray(5).ToLower
            Case "aa"
                graphics_object.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
            Case "sb"
                graphics_object.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SingleBitPerPixel
            Case "ct"
                graphics_object.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        End Select

        ' Width is measured on the form's graphics. That Graphics is disposed below, together with
        ' the bitmap graphics, the font and the brush.
        Dim g As Graphics = Me.CreateGraphics()
        Dim stringSize As Size = g.MeasureString(strArray(0), fontObject).ToSize()
        Dim stringWidth As Integer = stringSize.Width

        Dim align_mode As String = "l"
        Dim x_pos As Integer = CInt(strArray(6))

        ' Field 8 is optional; when it is absent the index throws and left alignment stays.
        Try
            align_mode = strArray(8).ToLower
        Catch
        End Try

        Select Case align_mode
            Case "c"
                ' The Double result is converted back to Integer with CInt-style half-to-even
                ' rounding.
                x_pos = x_pos - stringWidth / 2
            Case "r"
                x_pos = x_pos - stringWidth
        End Select

        ' The rectangle has no width or height, so it only fixes the top-left corner and the text
        ' is drawn without wrapping.
        Dim text_area As New RectangleF(x_pos, CSng(strArray(7)), 0, 0)

        graphics_object.DrawString(strArray(0), fontObject, myBrush, text_area)
        g.Dispose()
        graphics_object.Dispose()
        fontObject.Dispose()
        myBrush.Dispose()

        working_image = temp_object

    End Sub

    ''' <summary>
    ''' Draws one award icon from name,x,y,w,h onto the image shown in sig_display and puts it back.
    ''' Before any stats are fetched it draws name_off.png resized to w by h. Afterwards it picks
    ''' _on or _off by a case-sensitive search of the cached stats and draws the file at its own
    ''' size. White is made transparent in both cases.
    ''' </summary>
    Public Sub AddMedalPreload(ByVal textstring As String)

        Dim strArray() As String = textstring.Split(",")

        Dim x_pos As Integer = CInt(strArray(1))
        Dim y_pos As Integer = CInt(strArray(2))

        Dim x_size As Integer = CInt(strArray(3))
        Dim y_size As Integer = CInt(strArray(4))

        Dim graphics_object As Graphics = Nothing
        Dim temp_object As Bitmap = CType(Me.sig_display.Image, Bitmap)
        graphics_object = Graphics.FromImage(temp_object)

        If retrieved_player_stats = "" Then
            Dim temp_bitmap_before As Bitmap = ImageResize(System.Drawing.Image.FromFile(application_path & "images\awards\" & strArray(0) & "_off.png"), x_size, y_size)
            temp_bitmap_before.MakeTransparent(Color.White)
            graphics_object.DrawImage(temp_bitmap_before, x_pos, y_pos)
        Else
            Dim result As Object = strArray(0)
            If InStr(retrieved_player_stats, result & "_on") > 0 Then result = result & "_on.png" Else result = result & "_off.png"
            If System.IO.File.Exists(application_path & "images\awards\" & result) = True Then
                Dim fs As New System.IO.FileStream(application_path & "images\awards\" & result, IO.FileMode.Open, IO.FileAccess.Read)
                Dim temp_bitmap_before As Bitmap = System.Drawing.Bitmap.FromStream(fs)
                fs.Close()
                temp_bitmap_before.MakeTransparent(Color.White)
                graphics_object.DrawImage(temp_bitmap_before, x_pos, y_pos)
            End If
        End If

        sig_display.Image = temp_object

    End Sub

    ''' <summary>
    ''' Returns a new bitmap of exactly width by height with the source's pixel format, with the
    ''' source stretched over it by bicubic interpolation. The source image is left unchanged.
    ''' </summary>
    Public Shared Function ImageResize(ByVal image As System.Drawing.Image, ByVal width As Integer, ByVal height As Integer) As System.Drawing.Image
        'a holder for the result
        Dim result As New Bitmap(width, height, image.PixelFormat)
        'use a graphics object to draw the resized image into the bitmap
        Dim graphics_object As Graphics = Graphics.FromImage(result)
        'set the resize quality modes to high quality
        graphics_object.SmoothingMode = SmoothingMode.HighQuality
        graphics_object.InterpolationMode = InterpolationMode.HighQualityBicubic
        graphics_object.DrawImage(image, 0, 0, result.Width, result.Height)
        'dispose the Graphics object
        graphics_object.Dispose()
        Return result
    End Function

    ''' <summary>
    ''' Returns a value's start and end markers as start,end, read from data_table.txt lines of the
    ''' form name,start,end, with the name matched case-insensitively. Names not found there are
    ''' looked up in the template's Variables.txt (dev\ or tmp\, depending on developer_mode), so a
    ''' template can add values but not replace ones from data_table.txt. A name found nowhere gives
    ''' xxx,xxx.
    ''' </summary>
    Public Function FindValue(ByVal variable As String)

        variable = variable.ToLower

        Dim FoundValue As String = "xxx,xxx"
        Dim valuesReader As New System.IO.StreamReader(application_path & "data_table.txt")
        Dim temp_value As String
        Dim actual_values As String()

        Do
            temp_value = valuesReader.ReadLine
            ' At end of file ReadLine gives Nothing, which Split turns into a single empty
            ' element; the name comparison fails and the loop condition then ends the loop.
            actual_values = Split(temp_value, ",")
            If actual_values(0).ToLower = variable Then
                FoundValue = actual_values(1) & "," & actual_values(2)
                Exit Do
            End If

        Loop Until temp_value Is Nothing

        valuesReader.Close()

        If FoundValue = "xxx,xxx" Then

            'Look for custom variable
            Dim var_file As String = ""

            If developer_mode = True Then
                var_file = application_path & "dev\Variables.txt"
            Else
                var_file = application_path & "tmp\Variables.txt"
            End If

            If File.Exists(var_file) = True Then

                Dim valuesReader2 As New System.IO.StreamReader(var_file)

                Do
                    temp_value = valuesReader2.ReadLine
                    actual_values = Split(temp_value, ",")
                    If actual_values(0).ToLower = variable Then
                        FoundValue = actual_values(1) & "," & actual_values(2)
                        Exit Do
                    End If
                Loop Until temp_value Is Nothing

                valuesReader2.Close()

            End If
        End If

        Return FoundValue

    End Function

    ''' <summary>
    ''' Saves the picture box image. The file name starts as the last PID; when settings.txt exists,
    ''' field 3 replaces it and the default extension becomes the last three characters of field 11,
    ''' so .png gives png. A name ending in gif is palette-reduced with OctreeQuantizer and saved as
    ''' GIF; any other name is saved as PNG data, whatever its extension. Any failure, including
    ''' having no image yet, shows Failed To Save Image.
    ''' </summary>
    Private Sub save_sig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles save_sig.Click

        Try

            Dim bmp As Bitmap = CType(sig_display.Image, Bitmap)

            'Saving
            Dim dialog As New SaveFileDialog
            dialog.FileName = last_working_pid
            dialog.AddExtension = True

            If System.IO.File.Exists(application_path & "settings.txt") Then
                Dim reader As New System.IO.StreamReader(application_path & "settings.txt")
                Dim values() As String = Split(reader.ReadLine, ",")
                dialog.FileName = values(3)
                dialog.DefaultExt = Strings.Right(values(11), 3)
                reader.Close()
            End If

            dialog.Filter = "PNG Files (Recommended)(*.png)|*.png|GIF Files (*.gif)|*.gif"

            If dialog.ShowDialog = DialogResult.OK Then

                'Type of file
                Dim format As String = dialog.FileName

                If Strings.Right(format, 3).ToLower() = "gif" Then

                    Dim quantizer As New OctreeQuantizer(255, 8)
                    Dim quantized_bmp As Bitmap = quantizer.Quantize(bmp)
                    quantized_bmp.Save(format, System.Drawing.Imaging.ImageFormat.Gif)

                Else

                    bmp.Save(format, System.Drawing.Imaging.ImageFormat.Png)

                End If

            End If

        Catch ex As Exception
            MsgBox("Failed To Save Image", MsgBoxStyle.Critical, "Invalid Image")
        End Try

    End Sub

    ''' <summary>
    ''' Locks the inputs while MainThread runs, so the template, name and buttons cannot change
    ''' mid-run; it is called through OnWindowThread.
    ''' </summary>
    Sub disableui()
        template.Enabled = False
        prefix.Enabled = False
        pid.Enabled = False
        generate_sig.Enabled = False
        save_sig.Enabled = False
        sig_display.Enabled = False
        ftp_sig.Enabled = False
    End Sub

    ''' <summary>
    ''' Reverses disableui and resets the status text. MainThread calls it after drawing and on its
    ''' two reported lookup failures.
    ''' </summary>
    Sub enableui()
        template.Enabled = True
        prefix.Enabled = True
        pid.Enabled = True
        generate_sig.Enabled = True
        save_sig.Enabled = True
        sig_display.Enabled = True
        ftp_sig.Enabled = True
        status_text.Text = "Idle"
    End Sub

    'Makes a change to the window on the window's thread, which alone may touch its controls
    Sub OnWindowThread(ByVal change As MethodInvoker)
        ' When called from a worker thread, Invoke blocks it until the change has run on the
        ' window's thread; on the window's own thread the change runs directly.
        If InvokeRequired Then
            Invoke(change)
        Else
            change()
        End If
    End Sub

    ''' <summary>
    ''' Startup sequence. It deletes a leftover patcher copy, reads the version and asks the
    ''' program's site what to do for that version. It then refreshes the data and conversion
    ''' tables, lists the templates, creates or upgrades settings.txt, loads the saved template and
    ''' may generate a signature at once. A failed version check closes the window; failures after
    ''' LPF are swallowed by the outer Try.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Check for the temporary file
        If System.IO.File.Exists(application_path & "Patcher_tmp.exe") Then
            Try
                ' Patcher_tmp.exe is the copy launched when a patch is accepted below; it is
                ' removed at the next start, and a failed delete is ignored.
                System.IO.File.Delete(application_path & "Patcher_tmp.exe")
            Catch
            End Try
        End If

        'Check for what version we are running and patch accordingly
        If System.IO.File.Exists(application_path & "version.txt") Then
            Dim reader As New System.IO.StreamReader(application_path & "version.txt")
            version = Trim(reader.ReadLine)
            reader.Close()
        End If
        Dim formatted_version As String = version
        ' Display form only: a version such as 1.0_Beta2 shows as Version 1.0Beta 2.
        formatted_version = formatted_version.Replace("_", "")
        formatted_version = formatted_version.Replace("Beta", "Beta ")
        program_version.Text = "Version " & formatted_version

        'Disable buttons
        generate_sig.Enabled = False
        save_sig.Enabled = False
        ftp_sig.Enabled = False
        template.Items.Clear()

        'Check for website settings
        Try
            Dim version_validate As String = version.ToLower()
            ' The reply is split on colons into a command. none does nothing, news:text shows the
            ' text, and disabled:text shows it and closes. update:text:address offers a download
            ' page, and patch:text:args runs the patcher. A failed fetch lands in the outer Catch,
            ' which closes the window.
            Dim new_version() As String = Split(GetWebPage("http://www.siggen-home.example/runchecks/2142siggen_" & version_validate.ToLower() & ".txt"), ":")

            If new_version(0).ToLower() = "none" Then

                'Do Nothing

            ElseIf new_version(0).ToLower() = "news" Then

                news.Text = new_version(1)

            Else

                If new_version(0).ToLower() = "disabled" Then
                    MsgBox(new_version(1), MsgBoxStyle.Critical, "2142 Sig Generator - Application Disabled")
                    Me.Close()
                    Exit Sub
                End If

                Try
                    ' Starting with the argument lpf skips the update and patch offers, but not
                    ' the disabled check. With no argument the index throws and is ignored.
                    If Environment.GetCommandLineArgs()(1) = "lpf" Then
                        'Skip the application patch
                        GoTo LPF
                    End If
                Catch
                End Try

                If new_version(0).ToLower() = "update" Then

                    Dim update As MsgBoxResult = MsgBox(new_version(1), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "2142 Sig Generator - Upgrade Available")

                    ' MsgBoxResult.Yes.ToString gives Yes, so this is a plain test for the Yes
                    ' button.
                    If update.ToString = "Yes" Then
                        'Proceeding With Update
                        OpenBrowser("http://" & new_version(2))
                        Me.Close()
                        Exit Sub
                    End If

                Else

                    Try

                        If new_version(0).ToLower() = "patch" Then

                            Dim patch As MsgBoxResult = MsgBox(new_version(1), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "2142 Sig Generator - Patch Available")

                            If patch.ToString = "Yes" Then

                                Dim new_process As New Process

                                ' Launching a copy leaves Patcher.exe itself free; the check at
                                ' the top of this handler deletes the copy at the next start.
                                ' File.Copy throws when the copy already exists, which shows the
                                ' Failed To Patch message.
                                File.Copy(application_path & "Patcher.exe", application_path & "Patcher_tmp.exe")

                                new_process.StartInfo.FileName = application_path & "Patcher_tmp.exe"
                                new_process.StartInfo.WorkingDirectory = application_path
                                new_process.StartInfo.Arguments = new_version(2)
                                new_process.Start()

                                Me.Close()
                                Exit Sub

                            End If

                        End If

                    Catch
                        MsgBox("Failed To Patch For Unknown Reason - Application Will Now Restart", MsgBoxStyle.Critical, "2142 Sig Generator - Patch Failed")
                    End Try

                End If

            End If

        Catch ex As Exception
            MsgBox("Could Not Connect To Application Homepage - Application Will Now Terminate", MsgBoxStyle.Critical, "2142 Sig Generator - Validation Failed")
            Me.Close()
            Exit Sub
        End Try

LPF:

        Try

            'Update the data_table.txt
            Try
                ' GetWebPage joins the remote file into one line, so the table is read as a flat
                ' comma list in groups of three and written back as name,start,end lines. With six
                ' items, i2 takes 2 and 5 and writes items 0-2 and 3-5, then stops at 8. A failed
                ' fetch throws before CreateText, so the existing file is left alone.
                Dim data_table_array() As String = Split(GetWebPage("http://www.siggen-home.example/2142sg/data_table.txt"), ",")
                Dim i2 As Integer = 2
                Dim file As System.IO.StreamWriter
                file = IO.File.CreateText(application_path & "data_table.txt")

                Do Until i2 > data_table_array.Length
                    file.WriteLine(data_table_array(i2 - 2) & "," & data_table_array(i2 - 1) & "," & data_table_array(i2))
                    i2 = i2 + 3
                Loop

                file.Close()
            Catch
            End Try

            'Update the conversion_table.txt
            Try
                ' Also read in groups of three, but only the first two items of each group are
                ' written, as from,to lines for ApplyConversionTable.
                Dim conversion_table_array() As String = Split(GetWebPage("http://www.siggen-home.example/2142sg/conversion_table.txt"), ",")
                Dim i2 As Integer = 2
                Dim file As System.IO.StreamWriter
                file = IO.File.CreateText(application_path & "conversion_table.txt")

                Do Until i2 > conversion_table_array.Length
                    file.WriteLine(conversion_table_array(i2 - 2) & "," & conversion_table_array(i2 - 1))
                    i2 = i2 + 3
                Loop

                file.Close()
            Catch
            End Try

            'Populate with templates
            Try

                Dim r As String
                Dim d As New IO.DirectoryInfo(application_path & "templates\")
                Dim s As IO.FileSystemInfo() = d.GetFileSystemInfos()
                Dim file As IO.FileSystemInfo

                For Each file In s
                    If Strings.Right(file.Name, 4) = ".zip" Then
                        r = Strings.Left(file.Name, Len(file.Name) - 4)
                        Me.template.Items.AddRange(New Object() {r})
                    End If
                Next

            Catch
            End Try

            Dim defaults As String = ""

            ' Default settings line with 12 fields: N in field 4 (no generation at startup), .png
            ' in field 11, and all other fields empty.
            defaults = ",,,,N,,,,,,,.png"

            If System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\settings.txt") = False Then

                Dim legacy_file As System.IO.StreamWriter
                legacy_file = IO.File.CreateText(System.Windows.Forms.Application.StartupPath & "\settings.txt")

                legacy_file.WriteLine(defaults)
                legacy_file.Close()

            End If

            'Check for a legacy file
            If System.IO.File.Exists(application_path & "settings.txt") Then
                Dim legacy_file As New System.IO.StreamReader(application_path & "settings.txt")
                Dim temp_value As String
                Dim actual_values As String()
                temp_value = legacy_file.ReadLine
                actual_values = Split(temp_value, ",")
                legacy_file.Close()

                ' A 12-field line is the older format. It gains field 12, W when field 5 (FTP
                ' server) is empty and Y otherwise, and field 13, a random number from 10000000 to
                ' 99999998 used as unique_index. The default line written just above is upgraded
                ' the same way on first start.
                If actual_values.Length = 12 Then

                    Dim newstring As String = temp_value
                    If actual_values(5) = "" Then
                        newstring = newstring & ",W"
                    Else
                        newstring = newstring & ",Y"
                    End If

                    Dim randomnumber As New Random
                    newstring = newstring & "," & randomnumber.Next(10000000, 99999999).ToString

                    Dim file As System.IO.StreamWriter
                    file = IO.File.CreateText(System.Windows.Forms.Application.StartupPath & "\settings.txt")
                    file.WriteLine(newstring)
                    file.Close()

                End If

            End If

            'check for a settings file
            If System.IO.File.Exists(application_path & "settings.txt") Then
                Dim reader As New System.IO.StreamReader(application_path & "settings.txt")
                Dim values() As String = Split(reader.ReadLine, ",")
                ' Fields used at startup: 0 name or PID, 1 prefix, 2 template, 13 unique index. A
                ' line with fewer than 14 fields throws here, and the outer Catch skips the rest
                ' of startup.
                template.Text = values(2)
                pid.Text = values(0)
                prefix.Text = values(1)
                unique_index = values(13)
                reader.Close()

                If System.IO.File.Exists(application_path & "templates\" & template.Text & ".zip") Then

                    'Valid Template exists
                    PreloadTemplate()

                    ' Field 4 set to Y generates a signature right after startup from the saved
                    ' name and template.
                    If values(4) = "Y" Then

                        If template_description.Text = "" Then
                            MsgBox("You Must Select A Template Before Generating Stats", MsgBoxStyle.Critical, "No Template Selected")
                            Exit Sub
                        End If

                        If System.IO.File.Exists(application_path & "templates\" & template.Text & ".zip") = False Then
                            MsgBox("You Must Select A Template Before Generating Stats", MsgBoxStyle.Critical, "Invalid Template Selected")
                            Exit Sub
                        Else
                            UtilityThread = New System.Threading.Thread(AddressOf MainThread)
                            UtilityThread.Start()
                        End If
                    End If
                End If
            End If

        Catch
        End Try

    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Maps a group name, case-insensitively, to its comma list of award names for awarda: lines;
    ''' an unknown group gives Err.
    ''' </summary>
    Public Function return_awards(ByVal award As String)

        Select Case award.ToLower
            Case "pins"

                Return "PIN400,PIN401,PIN402,PIN403,PIN404,PIN406,PIN407,PIN408,PIN409,PIN410,PIN411,PIN412,PIN413,PIN414,PIN415"

            Case "medals"

                Return "MEDAL200,MEDAL201,MEDAL202,MEDAL203,MEDAL204,MEDAL205,MEDAL206,MEDAL207,MEDAL208,MEDAL209,MEDAL210,MEDAL211,MEDAL212,MEDAL213,MEDAL214,MEDAL215,MEDAL216,MEDAL217,MEDAL218,MEDAL219"

            Case "badges"

                Return "BADGE100,BADGE101,BADGE102,BADGE103,BADGE104,BADGE105,BADGE106,BADGE107,BADGE108,BADGE109,BADGE110,BADGE111,BADGE112,BADGE113,BADGE114,BADGE115,BADGE116,BADGE117,BADGE118,BADGE119"

            Case "ribbons"

                Return "RIBBON300,RIBBON301,RIBBON302,RIBBON303,RIBBON304,RIBBON305,RIBBON306,RIBBON307,RIBBON308,RIBBON309,RIBBON310,RIBBON311,RIBBON312,RIBBON313,RIBBON314,RIBBON315,RIBBON316,RIBBON317,RIBBON318,RIBBON319"

            Case Else

                Return "Err"

        End Select

    End Function

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


    Public Function ObfuscateString(ByVal sInput As String) As String

        'Mangles Password

        Dim arrBuffer As Byte()
        Dim intByte As Integer

        'First-step: convert string to bytes
        arrBuffer = System.Text.ASCIIEncoding.ASCII.GetBytes(sInput)

        'Second-step: convert bytes to hex-values (represented as strings of course)
        sInput = ""
        For Each intByte In arrBuffer
            sInput = sInput & Hex(intByte)
        Next intByte

        'Third-step: mangle the string a little bit
        Dim sMangled As String = ""
        Dim intMiddleStop As Integer

        intMiddleStop = sInput.Length
        For intByte = intMiddleStop To 1 Step -2
            sMangled = sMangled & Mid(sInput, intByte, 1)
        Next
        For intByte = intMiddleStop - 1 To 1 Step -2
            sMangled = sMangled & Mid(sInput, intByte, 1)
        Next
        ObfuscateString = sMangled

    End Function

    Public Function UnObfuscateString(ByVal sInput As String) As String

        Dim lLength As Integer
        Dim lHalf As Integer
        Dim lCrap1 As Integer
        Dim lCrap2 As Integer
        Dim I As Integer
        Dim sTemp As String
        Dim bVal As Object
        Dim sResult As String = vbNullString 'TO STORE UNOBFUSCATED STRING
        Dim sDemangled As String = "" 'FULLY UNMANGLED STRING

        '--- STORE LENGTH, WHICH CAN BE ODD OR EVEN
        lLength = sInput.Length

        '--- STORE THE LENGTH IF WE WENT TO A MULTIPLE OF 2
        lCrap2 = lLength Mod 2

        '--- STORE THE REGULAR HALF AND THE CRAP/MANGLE LENGTH (THIS MAY OR MAY NOT TOTAL LENGTH
        lHalf = lLength \ 2
        lCrap1 = lHalf + lCrap2

        '--- DEMANGLE THE STRING
        For I = lCrap1 To 1 Step -1
            If lCrap2 = 0 Then 'IF WE HAD EVEN STRING, GET THE EXTRA CHARACTERS FIRST
                sDemangled = sDemangled & Mid(sInput, I + lHalf, 1)
            End If
            sDemangled = sDemangled & Mid(sInput, I, 1)
            If lCrap2 = 1 And I <> 1 Then 'ODD NUMBER MOVES OUT EXTRA CHAR AFTER, SO GRAB THE NEXT ONE. UNLESS THE LAST ONE.
                sDemangled = sDemangled & Mid(sInput, I + lHalf, 1)
            End If
        Next I

        '--- GO THROUGH DEMANGLED STRING 2 BYTES AT A TIME AND RECONSTRUCT THE HEX
        Do While Len(sDemangled) > 0
            sTemp = Strings.Left(sDemangled, 2)
            sDemangled = Strings.Right(sDemangled, Len(sDemangled) - 2)
            ' Val with an &H prefix reads the pair as hex, so 41 gives 65, which Chr turns into A.
            bVal = CByte(Val("&H" & sTemp))
            sTemp = Chr(bVal)
            sResult = sResult & sTemp
        Loop

        UnObfuscateString = sResult

    End Function

    ''' <summary>
    ''' Runs the upload on UtilityThread so the window stays responsive; status text is set through
    ''' OnWindowThread.
    ''' </summary>
    Private Sub ftp_sig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ftp_sig.Click

        UtilityThread = New System.Threading.Thread(AddressOf ftp_upload)
        UtilityThread.Start()

    End Sub

    ''' <summary>
    ''' Saves the current signature into tmp\ under the default name and extension from
    ''' settings.txt. It then uploads the file by FTP with the saved server, port, user, decoded
    ''' password, mode and directory. With field 12 set to W it shows the hosted address and offers
    ''' to copy it; otherwise a success status shows for a second. Any failure shows the FTP
    ''' settings message, and the status returns to Idle.
    ''' </summary>
    Public Sub ftp_upload()

        Try

            OnWindowThread(Sub() status_text.Text = "Connecting...")

            Dim reader As New System.IO.StreamReader(application_path & "settings.txt")
            Dim actual_values As String() = Split(reader.ReadLine, ",")
            reader.Close()

            Dim ftp_server As String = actual_values(5)
            Dim ftp_port As String = actual_values(6)
            Dim ftp_user As String = actual_values(7)
            Dim ftp_password As String = UnObfuscateString(actual_values(8))
            Dim ftp_mode As String = actual_values(9)
            Dim ftp_directory As String = actual_values(10)

            ' Name and extension are joined, so mysig and .png give mysig.png.
            Dim ftp_filename As String = actual_values(3) & actual_values(11)

            If ftp_filename = "" Then
                MsgBox("You need to enter a default file name for FTP upload", MsgBoxStyle.Critical, "No Default File Name")
            End If

            ' An empty extension or .png saves PNG; any other extension, such as .gif, is
            ' palette-reduced and saved as GIF.
            If actual_values(11) = "" Or actual_values(11) = ".png" Then
                Dim bmp As Bitmap = CType(sig_display.Image, Bitmap)
                bmp.Save(IO.Path.Combine(application_path, "tmp", ftp_filename), System.Drawing.Imaging.ImageFormat.Png)
            Else
                Dim bmp As Bitmap = CType(sig_display.Image, Bitmap)
                Dim quantizer As New OctreeQuantizer(255, 8)
                Dim quantized_bmp As Bitmap = quantizer.Quantize(bmp)
                quantized_bmp.Save(IO.Path.Combine(application_path, "tmp", ftp_filename), System.Drawing.Imaging.ImageFormat.Gif)
            End If

            Dim client As FTPClient = Nothing
            client = New FTPClient(ftp_server, CInt(ftp_port))
            OnWindowThread(Sub() status_text.Text = "Logging In..")
            client.Login(ftp_user, ftp_password)
            OnWindowThread(Sub() status_text.Text = "Setting Up Transfer..")

            ' Only the exact text Passive selects passive mode; any other value uses active mode.
            ' Binary transfer keeps the image bytes unchanged.
            If ftp_mode = "Passive" Then
                client.ConnectMode = FTPConnectMode.PASV
            Else
                client.ConnectMode = FTPConnectMode.ACTIVE
            End If

            client.TransferType = FTPTransferType.BINARY

            client.ChDir(ftp_directory)
            OnWindowThread(Sub() status_text.Text = "Uploading File " & ftp_filename & "...")
            client.Put(application_path & "tmp\" & ftp_filename, ftp_filename)
            OnWindowThread(Sub() status_text.Text = "Disconnecting..")
            client.Quit()

            If actual_values(12) = "W" Then

                Dim result As String = "Sig path is http://www.siggen-home.example/sig_upload/" & ftp_filename & vbLf & vbLf
                result = result & "Copy Sig Path to Clipboard?" & vbLf & vbLf
                result = result & "NB - This URL is static, if you've uploaded before your previous URL still works"

                Dim choice As MsgBoxResult = MsgBox(result, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "File " & ftp_filename & " Upload Complete")

                ' The clipboard needs a single-threaded apartment thread. The window thread is
                ' one, and a newly started worker thread is not by default, so the copy goes
                ' through OnWindowThread.
                If choice <> MsgBoxResult.Yes Then

                    'Do Nothing

                Else

                    'copy to clipboard
                    OnWindowThread(Sub() System.Windows.Forms.Clipboard.SetDataObject("http://www.siggen-home.example/sig_upload/" & ftp_filename, True))

                End If

            Else

                OnWindowThread(Sub() status_text.Text = "Successfully Uploaded " & ftp_filename)
                System.Threading.Thread.Sleep(1000)

            End If

        Catch
            MsgBox("Check Your FTP Settings and Default File Name", MsgBoxStyle.Critical, "FTP Failed")
        End Try

        OnWindowThread(Sub() status_text.Text = "Idle")

    End Sub

    Private Sub template_homepage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles template_homepage.Click

        If template_homepage.Text Is Nothing Then
        Else
            Try
                Dim homepage As String = template_homepage.Text
                If Not (homepage.ToLower().StartsWith("http://") Or homepage.ToLower().StartsWith("https://")) Then
                    homepage = "http://" & homepage
                End If
                System.Diagnostics.Process.Start(homepage)
            Catch ex As System.Exception
            End Try
        End If

    End Sub

    Private Sub get_more_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles get_more.Click

        OpenBrowser("http://www.siggen-home.example/2142sg/templates.html")

    End Sub

    ''' <summary>
    ''' Opens the Options dialog modally, filled from settings.txt. Fields 0 to 11 map to name,
    ''' prefix, template, file name, startup flag, FTP server, port, user, decoded password, mode,
    ''' directory and extension. Field 12 set to W selects the hosted option and disables the FTP
    ''' group.
    ''' </summary>
    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click

        Dim new_options As New Options

        'Populate with templates

        new_options.template.Items.Clear()

        Try
            Dim r As String
            Dim d As New IO.DirectoryInfo(application_path & "templates\")
            Dim s As IO.FileSystemInfo() = d.GetFileSystemInfos()
            Dim file As IO.FileSystemInfo

            For Each file In s
                If Strings.Right(file.Name, 4) = ".zip" Then
                    r = Strings.Left(file.Name, Len(file.Name) - 4)
                    new_options.template.Items.AddRange(New Object() {r})
                End If
            Next
        Catch

        End Try

        If System.IO.File.Exists(application_path & "settings.txt") Then

            'populate stuff
            Dim reader As New System.IO.StreamReader(application_path & "settings.txt")
            Dim values() As String = Split(reader.ReadLine, ",")
            new_options.default_user.Text = values(0)
            new_options.default_prefix.Text = values(1)
            new_options.template.Text = values(2)
            new_options.default_file_name.Text = values(3)
            If values(4) = "Y" Then new_options.generate_sig_on_startup.Checked = True
            new_options.ftp_server.Text = values(5)
            new_options.ftp_port.Text = values(6)
            new_options.ftp_user.Text = values(7)
            new_options.ftp_password.Text = UnObfuscateString(values(8))
            new_options.ftp_mode.Text = values(9)
            new_options.ftp_directory.Text = values(10)
            new_options.default_extension.Text = values(11)
            If values(12) = "W" Then
                new_options.we_host.Checked = True
                new_options.ftp_settings.Enabled = False
            Else
                new_options.you_host.Checked = True
                new_options.ftp_settings.Enabled = True
            End If

            new_options.uniqueid.Text = unique_index
            reader.Close()

        End If

        new_options.ShowDialog()

    End Sub

    ''' <summary>
    ''' Toggles developer mode. Leaving it reloads the selected template from its zip, or clears the
    ''' preview when none is selected. Entering it, after confirmation, previews the files in dev\
    ''' and keeps the template list disabled, since dev\ takes its place.
    ''' </summary>
    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click

        If MenuItem9.Checked = True Then

            'Cancel developer mode
            MenuItem9.Checked = False

            developer_mode = False
            template.Enabled = True

            template.Enabled = True

            If template.Text <> "" Then
                PreloadTemplate()
            Else
                sig_display.Image = Nothing
            End If

        Else

            'Display a early warning label
            Dim errorstring As String = "Only enter developer mode if you have read the Developer Mode documentation" & vbLf
            errorstring = errorstring & "Developer Mode causes the following changes..." & vbLf & vbLf
            errorstring = errorstring & "1. Debugging / Template messages displayed" & vbLf
            errorstring = errorstring & "2. Rank Image displayed is random so you can guage layout better" & vbLf
            errorstring = errorstring & "3. Template read from the /dev directory, not from zip files" & vbLf & vbLf
            errorstring = errorstring & "Also look at the Sample template for examples and usage. Enter Develor Mode?"

            Dim confirm As MsgBoxResult
            confirm = MsgBox(errorstring, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Enter Developer Mode")

            If confirm.ToString = "Yes" Then

                MenuItem9.Checked = True
                developer_mode = True

                generate_sig.Enabled = True
                template.Enabled = False

                'Use the dev Folder
                temp_path = application_path & "dev\"

                ' temp_path points at dev\ only for this call; generate_sig_Click sets it again on
                ' each developer-mode run.
                PreloadTemplate()

                temp_path = application_path & "tmp\"

                generate_sig.Enabled = True

            End If

        End If

    End Sub


    ''' <summary>
    ''' Process.Start with an address opens it with the default handler, normally the browser; any
    ''' error is ignored.
    ''' </summary>
    Public Sub OpenBrowser(ByVal url As String)

        Try
            System.Diagnostics.Process.Start(url)
        Catch ex As System.Exception
            'handle whatever error you want here
        End Try

    End Sub

    Private Sub MenuItem6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        OpenBrowser("http://www.siggen-home.example/2142sg")
    End Sub


    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        OpenBrowser("http://www.siggen-home.example/boards")
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        OpenBrowser("http://www.siggen-home.example/bugtracker/bb/")
    End Sub

    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        OpenBrowser("http://www.siggen-home.example/2142sg/for_developers.html")
    End Sub

    Function RenderToSave(ByVal input_image As Image)

        Dim p As Image = Nothing

    End Function

    ''' <summary>
    ''' Score threshold for each rank key from 00 to 43, returned as text and used as the starting
    ''' point of the progress bar. Ranks 40 to 43 share the last threshold, and any other key
    ''' returns Nothing.
    ''' </summary>
    Function ReturnRankScore(ByVal rank_in As String)

        Select Case rank_in
            Case "00"
                Return "0"
            Case "01"
                Return "40"
            Case "02"
                Return "80"
            Case "03"
                Return "120"
            Case "04"
                Return "200"
            Case "05"
                Return "330"
            Case "06"
                Return "520"
            Case "07"
                Return "750"
            Case "08"
                Return "1050"
            Case "09"
                Return "1400"
            Case "10"
                Return "1800"
            Case "11"
                Return "2250"
            Case "12"
                Return "2850"
            Case "13"
                Return "3550"
            Case "14"
                Return "4400"
            Case "15"
                Return "5300"
            Case "16"
                Return "6250"
            Case "17"
                Return "7250"
            Case "18"
                Return "8250"
            Case "19"
                Return "9300"
            Case "20"
                Return "10400"
            Case "21"
                Return "11550"
            Case "22"
                Return "12700"
            Case "23"
                Return "14000"
            Case "24"
                Return "15300"
            Case "25"
                Return "16700"
            Case "26"
                Return "18300"
            Case "27"
                Return "20100"
            Case "28"
                Return "22100"
            Case "29"
                Return "24200"
            Case "30"
                Return "26400"
            Case "31"
                Return "28800"
            Case "32"
                Return "31500"
            Case "33"
                Return "34200"
            Case "34"
                Return "37100"
            Case "35"
                Return "40200"
            Case "36"
                Return "43300"
            Case "37"
                Return "46900"
            Case "38"
                Return "50500"
            Case "39"
                Return "54100"
            Case "40", "41", "42", "43"
                Return "57700"

        End Select

    End Function

    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        OpenBrowser("http://www.siggen-home.example/2142sg/for_users.html")
    End Sub

    ''' <summary>
    ''' Posts one file as a multipart/form-data request and returns the response body. Query pairs
    ''' are appended after ? as key=value&amp;. The body is the part header (field name, file name
    ''' and content type), then the raw file bytes, then a closing boundary line. An empty form
    ''' field name becomes file and an empty content type becomes application/octet-stream.
    ''' </summary>
    Public Shared Function UploadFile(ByVal uploadfilename As String, ByVal url As String, ByVal fileFormName As String, ByVal contenttype As String, ByVal querystring As System.Collections.Specialized.NameValueCollection, ByVal cookies As System.Net.CookieContainer) As String
        If fileFormName Is Nothing OrElse fileFormName.Length = 0 Then
            fileFormName = "file"
        End If

        If contenttype Is Nothing OrElse contenttype.Length = 0 Then
            contenttype = "application/octet-stream"
        End If


        Dim postdata As String
        postdata = "?"
        If Not querystring Is Nothing Then
            For Each key As String In querystring.Keys
                postdata &= key & "=" & querystring.Get(key) & "&"
            Next
        End If
        Dim uri As New Uri(url & postdata)


        ' The boundary is ten dashes followed by the current tick count in hex; the part header
        ' starts with -- plus the boundary.
        Dim boundary As String = "----------" & DateTime.Now.Ticks.ToString("x")
        Dim webrequest As HttpWebRequest = CType(System.Net.HttpWebRequest.Create(uri), HttpWebRequest)
        webrequest.CookieContainer = cookies
        webrequest.ContentType = "multipart/form-data; boundary=" & boundary
        webrequest.Method = "POST"

        Dim formdata As New System.Text.StringBuilder()
        'files
        formdata.Append("--")
        formdata.Append(boundary)
        formdata.Append(vbCrLf)
        formdata.Append("Content-Disposition: form-data; name=""")
        formdata.Append(fileFormName)
        formdata.Append("""; filename=""")
        formdata.Append(IO.Path.GetFileName(uploadfilename))
        formdata.Append("""")
        formdata.Append(vbCrLf)
        formdata.Append("Content-Type: ")
        formdata.Append(contenttype)
        formdata.Append(vbCrLf)
        formdata.Append(vbCrLf)
        Dim header As String = formdata.ToString
        Dim headerbytes As Byte() = System.Text.Encoding.UTF8.GetBytes(header)
        Dim footerbytes As Byte() = System.Text.Encoding.ASCII.GetBytes(vbCrLf & "--" & boundary & Chr(13) & Chr(10))

        Dim filestream As New System.IO.FileStream(uploadfilename, IO.FileMode.Open, IO.FileAccess.Read)
        ' HttpWebRequest needs the bytes written to match ContentLength, so the header, file and
        ' footer sizes are added up before anything is written.
        Dim length As Long = headerbytes.Length + filestream.Length + footerbytes.Length
        webrequest.ContentLength = length
        Dim requestStream As IO.Stream = webrequest.GetRequestStream
        requestStream.Write(headerbytes, 0, headerbytes.Length)
        ' Dim buffer(n) makes n+1 bytes, so the buffer holds up to 4097 bytes; each read fills it,
        ' and only the bytes actually read are written.
        Dim buffer(CInt(Math.Min(4096, filestream.Length))) As Byte
        Dim bytesRead As Integer = 0
        Do
            bytesRead = filestream.Read(buffer, 0, buffer.Length)
            If bytesRead = 0 Then Exit Do
            requestStream.Write(buffer, 0, bytesRead)
        Loop
        requestStream.Write(footerbytes, 0, footerbytes.Length)
        filestream.Close()

        requestStream.Flush()
        requestStream.Close()
        Dim wResponse As WebResponse = webrequest.GetResponse
        Dim responseStream As IO.Stream = wResponse.GetResponseStream
        Dim streamReader As New IO.StreamReader(responseStream)
        UploadFile = streamReader.ReadToEnd
        streamReader.Close()
        wResponse.Close()
    End Function

    Private Sub MenuItem15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem15.Click
        Dim new_contact As New Contact
        new_contact.ShowDialog()
    End Sub

    Private Sub MenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem14.Click
        Dim new_about As New About
        new_about.ShowDialog()
    End Sub
End Class
