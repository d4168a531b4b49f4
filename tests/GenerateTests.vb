Imports System.Drawing.Imaging

' Generate Sig, FTP Sig and Developer Mode through Form1, against the stand-ins; then the rules of
' the layout lines that Generate rests on.
Public Class GenerateTests

    ''' <summary>
    ''' Each award, rank, avatar, flag, map, vehicle and weapon image is a flat square of its own
    ''' colour, so one pixel read from the sig tells which file was drawn at a spot; the award files
    ''' cover on, off and badge-level names.
    ''' </summary>
    Private Shared ReadOnly Images As New Dictionary(Of String, Color) From {
        {"images/awards/MEDAL200_on.png", Color.Red}, {"images/awards/MEDAL201_off.png", Color.Lime},
        {"images/awards/BADGE100_3.png", Color.Blue}, {"images/awards/BADGE101_1.png", Color.Yellow},
        {"images/awards/BADGE102_off.png", Color.Cyan}, {"images/ranks/rank_5.png", Color.Magenta},
        {"images/avatars/soldier_eu.png", Color.Orange}, {"images/flags/us.png", Color.Purple},
        {"images/maps/minsk_outskirts.png", Color.Brown}, {"images/vehicles/tank_gbt.png", Color.Pink},
        {"images/weapons/baur_ar.png", Color.Olive}}

    ''' <summary>
    ''' Every image line is 16 by 16 on row y 30, and their x steps by 20 from 45 after the award at
    ''' 5, which the probes at y 38 in the first test follow; the progress, time bar and pie lines
    ''' sit to the right, clear of the images.
    ''' </summary>
    Private Const SampleLayout As String =
        "description:Generate test" & vbLf &
        "url:http://battlefield.ea.com/battlefield/bf2142/PlayerExtra.aspx?PID=player_pid" & vbLf &
        "text:{player_name} of {clan},Arial,10,bold,White,aa,5,2" & vbLf &
        "award:MEDAL200,5,30,16,16" & vbLf & "ranki:45,30,16,16" & vbLf & "avatar:65,30,16,16,n" & vbLf &
        "flag:85,30,16,16" & vbLf & "map:105,30,16,16" & vbLf & "vehicle:125,30,16,16" & vbLf &
        "weapon:145,30,16,16,n" & vbLf & "image:logo.png,165,30,16,16" & vbLf &
        "progress:200,30,100,8,Lime,Arial,7,regular,White,aa,10,100" & vbLf &
        "time:bar,200,70,100,6,Red,Blue,Yellow,Magenta,100" & vbLf &
        "time:pie,320,20,60,60,Red,Blue,Yellow,Magenta,100" & vbLf

    'A program folder with award, rank and other images, and the sample template in templates\
    Private Shared Function SampleProgram(ByVal layout As String) As String
        Dim folder As String = NewProgramFolder()
        For Each image In Images
            MakeImage(folder & image.Key, image.Value)
        Next
        MakeImage(folder & "src/logo.png", Color.White)
        ' Each Variables.txt line names a variable and the text just before and after its value;
        ' clan is thus read as TestClan from the page written below, and feeds {clan} in the
        ' sample's text line.
        File.WriteAllText(folder & "src/Variables.txt", "clan,lblClan>,</span>" & vbLf)
        ' With the program folder given, MakeTemplate also zips src/ into templates/Sample.zip,
        ' the name Pick looks for.
        MakeTemplate(folder & "src/", layout, folder)
        WritePage("http://battlefield.ea.com/battlefield/bf2142/PlayerExtra.aspx", "<span id=""lblClan"">TestClan</span>")
        Return folder
    End Function

    Private Shared Function Generate(ByVal form As _2142SigGen.Form1, ByVal player As String) As Bitmap
        ' Clicking Generate hands the fetch and drawing to form.UtilityThread; WaitForWorker joins
        ' it while pumping messages, so the worker's changes to the window are done before
        ' sig_display is read.
        form.pid.Text = player
        form.generate_sig.PerformClick()
        WaitForWorker(form.UtilityThread)
        Return CType(form.sig_display.Image, Bitmap)
    End Function

    Private Shared Function Pick(ByVal folder As String) As _2142SigGen.Form1
        Dim form As _2142SigGen.Form1 = NewSigGen(folder)
        ' IndexOf gives -1 when no item is named Sample, which leaves no template selected.
        form.template.SelectedIndex = form.template.Items.IndexOf("Sample")
        Return form
    End Function

    <Fact>
    Public Sub GenerateDrawsTheFetchedStatsOntoTheBackground()
        Dim form As _2142SigGen.Form1 = Pick(SampleProgram(SampleLayout))
        Dim statusThreads As New List(Of Integer)
        ' Records the thread of every status change, so the test can check that none is made on
        ' the worker.
        AddHandler form.status_text.TextChanged, Sub() statusThreads.Add(Threading.Thread.CurrentThread.ManagedThreadId)
        Dim sig As Bitmap = Generate(form, "SamplePlayer")
        'The status is shown by the window's own thread
        Assert.NotEmpty(statusThreads)
        Assert.All(statusThreads, Sub(t) Assert.Equal(Threading.Thread.CurrentThread.ManagedThreadId, t))
        ' SamplePlayer is looked up by name and comes back as this PID, which the form keeps as
        ' the last one that worked.
        Assert.Equal("81234567", form.last_working_pid)
        Assert.Contains("TestClan", form.retrieved_player_stats)
        Dim expected As Color() = {Color.Red, Color.Magenta, Color.Orange, Color.Purple, Color.Brown, Color.Pink, Color.Olive, Color.White}
        For i As Integer = 0 To expected.Length - 1
            ' x is 13 for the award and 33 + 20i after it: i = 1 gives 53, inside the ranki square
            ' at 45 to 60, and i = 7 gives 173, inside logo.png at 165; y 38 lies in rows 30 to
            ' 45. The colours name the files drawn: MEDAL200_on, rank_5, soldier_eu, us,
            ' minsk_outskirts, tank_gbt and baur_ar, then white for the logo.
            Assert.Equal(expected(i).ToArgb(), sig.GetPixel(13 + (If(i = 0, 0, 20 + i * 20)), 38).ToArgb())
        Next
        ' Counts row-10 pixels from x 5 to 154 that differ from the background; the text line
        ' starts at x 5, y 2, so more than 10 shows it was drawn.
        Dim text As Integer = Enumerable.Range(5, 150).Count(Function(x) Not SameColour(sig.GetPixel(x, 10), Background))
        Assert.True(text > 10, "the name line is drawn")
        'progress: 400 of 520 points, rank 5 starts at 330
        Assert.Equal(Color.Lime.ToArgb(), sig.GetPixel(235, 33).ToArgb())
        Assert.True(SameColour(sig.GetPixel(240, 33), Background))
        'time bar: lone wolf 1200 of 3210 minutes, squad member 1560
        Assert.Equal(Color.Red.ToArgb(), sig.GetPixel(236, 70).ToArgb())
        Assert.Equal(Color.Blue.ToArgb(), sig.GetPixel(238, 70).ToArgb())
        Assert.Equal(Color.Yellow.ToArgb(), sig.GetPixel(290, 70).ToArgb())
        ' Point 365,35 is 15 px right of and above the pie's centre at 350,50, inside the circle
        ' and in the red lone-wolf slice.
        Assert.Equal(Color.Red.ToArgb(), sig.GetPixel(365, 35).ToArgb())
        form.Close()
    End Sub

    <Fact>
    Public Sub GenerateByPidReadsWinsLossesAndTimes()
        ' A PID is read from three pages under this pattern; the summary's span gives wins 40,
        ' losses 60 and the ratio written as .67, and the details page's 3 07:15:00 gives 3 days
        ' and 7 hours.
        Dim pages As String = "http://battlefield.ea.com/battlefield/bf2142/{0}.aspx?Lang=us&PID=81230001&SrchName=&Profiles="
        WritePage(String.Format(pages, "PlayerSummary"), "<span id=""MainContent_OverviewContent1_lblWLRatio"">40 / 60 (0.67)</span></td>")
        WritePage(String.Format(pages, "Awards"), "")
        WritePage(String.Format(pages, "PlayerDetails"), "<span id=""lblTimeTotal"">3 07:15:00</span>")
        ' A single text line keeps drawing out of the way of this test.
        Dim form As _2142SigGen.Form1 = Pick(SampleProgram("description:x" & vbLf & "text:x,Arial,8,regular,White,aa,5,5"))
        Generate(form, "81230001")
        Assert.Equal("81230001", form.last_working_pid)
        For Each value As String In {"<2142sg_special_wins>40<", "<2142sg_special_losses>60<", "<2142sg_special_wlratio>.67<", "<2142sg_special_days_played>3<", "<2142sg_special_hours_played>7<"}
            Assert.Contains(value, form.retrieved_player_stats)
        Next
        ' ParseTime gives minutes: 3 × 1440 + 7 × 60 + 15 = 4320 + 420 + 15 = 4755.
        Assert.Equal("4755", form.ParseTime(">3:07:15:00"))
        ' A zero time comes back as 1, not 0.
        Assert.Equal("1", form.ParseTime(">0:00:00:00"))
        form.Close()
    End Sub

    <Fact>
    Public Sub GenerateRefusesAnEmptyOrUnknownPlayer()
        Dim form As _2142SigGen.Form1 = Pick(SampleProgram(SampleLayout))
        Using boxes As New MessageBoxes
            ' The empty entry is clicked without waiting for the worker, and its box comes first
            ' in the captions.
            form.pid.Text = ""
            form.generate_sig.PerformClick()
            Generate(form, "NoSuchPlayer")
            Generate(form, "99999999")
            Assert.Equal({"Invalid Name / PID", "Player Not Found", "Player Not Found"}, boxes.Captions)
            ' Messages(2) belongs to the numeric entry 99999999, searched as a PID.
            Assert.Equal("Check You Have Entered a Valid PID", boxes.Messages(2))
        End Using
        ' None of the three entries worked, so last_working_pid stays empty.
        Assert.Equal("", form.last_working_pid)
        form.Close()
    End Sub

    'A whole sig: a paletted GIF or a full-colour PNG, as its name says
    Private Shared Sub AssertSig(ByVal file As String)
        ' The extension alone sets which format and pixel format are expected: a GIF must be 8-bit
        ' indexed, a PNG 32-bit ARGB, and both keep the 400 × 100 size of the template's
        ' background.
        Dim gif As Boolean = file.EndsWith(".gif")
        Using sig As Image = Image.FromFile(file)
            Assert.Equal(If(gif, ImageFormat.Gif, ImageFormat.Png).Guid, sig.RawFormat.Guid)
            Assert.Equal(If(gif, PixelFormat.Format8bppIndexed, PixelFormat.Format32bppArgb), sig.PixelFormat)
            Assert.Equal(New Size(400, 100), sig.Size)
        End Using
    End Sub

    <Fact>
    Public Sub FtpSigUploadsAPalettedGifAndAPngToTheSetPort()
        Dim form As _2142SigGen.Form1 = Pick(SampleProgram(SampleLayout))
        Generate(form, "SamplePlayer")
        ' The upload/ folder under FtpRoot is where the FTP server on port 21 stores files; sigs/
        ' there is the remote folder named in settings.
        Directory.CreateDirectory(FtpRoot & "upload/sigs/")
        'A second server on another port
        Dim other As String = NewProgramFolder()
        Directory.CreateDirectory(other & "sigs")
        Dim server As Process = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p 2121 -w -u siggen -P sigpass -d " & other) With {.UseShellExecute = False})
        Threading.Thread.Sleep(1500)
        Dim password As String = New _2142SigGen.Options().ObfuscateString("sigpass")
        Try
            ' Each row: data connection mode, file extension, the flag for the thirteenth settings
            ' field, port, and the root folder where the file should land; the first goes passive
            ' as GIF to port 21, the second active as PNG to pyftpdlib.
            For Each upload As String() In {New String() {"Passive", ".gif", "Y", "21", FtpRoot & "upload/"}, New String() {"Active", ".png", "W", "2121", other}}
                ' A fresh name per upload keeps one row from finding the other's file.
                Dim name As String = "sig" & Guid.NewGuid().ToString("N")
                ' Fields by position: template Sample, sig name, host, port, user, password, mode,
                ' remote folder sigs, extension and flag; the rest are fixed.
                File.WriteAllText(form.application_path & "settings.txt", String.Join(",", {"", "", "Sample", name, "N", "localhost", upload(3), "siggen", password, upload(0), "sigs", upload(1), upload(2), "12345678"}))
                Using boxes As New MessageBoxes
                    ' Every box that opens during the upload is answered No.
                    boxes.Answer = DialogResult.No
                    form.ftp_sig.PerformClick()
                    WaitForWorker(form.UtilityThread)
                    ' Only the W row expects a box, titled with the uploaded file's name; the Y
                    ' row expects none.
                    Assert.Equal(If(upload(2) = "W", {"File " & name & ".png Upload Complete"}, {}), boxes.Captions)
                End Using
                AssertSig(upload(4) & "sigs/" & name & upload(1))
            Next
        Finally
            ' In Finally so the second server stops even when an assertion fails.
            server.Kill()
        End Try
        form.Close()
    End Sub

    <Fact>
    Public Sub SaveSigWritesAPngOrAPalettedGifUnderTheSettingsName()
        Dim form As _2142SigGen.Form1 = Pick(SampleProgram(SampleLayout))
        Generate(form, "SamplePlayer")
        ' Settings give the name mysig and the extension .gif, yet both a .png and a .gif target
        ' are saved below.
        File.WriteAllText(form.application_path & "settings.txt", ",,Sample,mysig,N,,21,,,Active,,.gif,W,12345678")
        For Each extension As String In {".png", ".gif"}
            Dim target As String = form.application_path & "saved" & extension
            Dim suggested As String = Nothing
            Using boxes As New MessageBoxes
                ' OnDialog runs on the dialog's thread once the save dialog opens: it finds the
                ' name box by its mysig text, records that suggestion, swaps in the full target
                ' path and presses Save.
                boxes.OnDialog = Sub(f)
                                     Dim name As ComboBox = f.Controls.OfType(Of ComboBox)().First(Function(c) c.Text.StartsWith("mysig"))
                                     suggested = name.Text
                                     name.Text = target
                                     f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                                 End Sub
                form.save_sig.PerformClick()
                ' No message box opens on a save.
                Assert.Empty(boxes.Captions)
            End Using
            ' The suggestion is the bare settings name, with no extension.
            Assert.Equal("mysig", suggested)
            ' The format written follows the extension of the chosen name, which AssertSig checks
            ' for each.
            AssertSig(target)
        Next
        form.Close()
    End Sub

    <Fact>
    Public Sub DeveloperModeReadsTheDevFolderAndReportsBadLines()
        Dim folder As String = SampleProgram(SampleLayout)
        MakeTemplate(folder & "dev/", "description:Dev template" & vbLf & "text:broken" & vbLf & "award:MEDAL200,5,30,16,16" & vbLf)
        Dim form As _2142SigGen.Form1 = Pick(folder)
        Using boxes As New MessageBoxes
            ' Each box that toggling opens is answered Yes.
            boxes.Answer = DialogResult.Yes
            form.MenuItem9.PerformClick()
            Assert.True(form.developer_mode)
            ' Developer mode reads the description from dev/Layout.txt.
            Assert.Equal("Dev template", form.template_description.Text)
            Dim sig As Bitmap = Generate(form, "SamplePlayer")
            Assert.Equal(Color.Red.ToArgb(), sig.GetPixel(13, 38).ToArgb())
            Assert.Equal("Template Error", boxes.Captions.Last())
            ' Line numbers count the description line as 1.
            Assert.StartsWith("A template error occurred at line 2", boxes.Messages.Last())
        End Using
        ' A second click turns the mode off, and the description comes back from the Sample zip.
        form.MenuItem9.PerformClick()
        Assert.False(form.developer_mode)
        Assert.Equal("Generate test", form.template_description.Text)
        form.Close()
    End Sub

    'Draws a layout onto a plain background with GenerateSig, as Generate does after fetching
    Private Shared Function Draw(ByVal form As _2142SigGen.Form1, ByVal layout As String, ByVal stats As String) As Bitmap
        ' The layout is written straight into temp_path for GenerateSig to read, in place of an
        ' unpacked template.
        File.WriteAllText(form.temp_path & "Layout.txt", layout)
        ' A fresh 400 × 100 image cleared to Background lets any other colour be counted as drawn
        ' by the layout.
        form.working_image = New Bitmap(400, 100)
        Graphics.FromImage(form.working_image).Clear(Background)
        ' stats is read as the fetched player page would be; variables are cut out of it by the
        ' data table's markers.
        form.GenerateSig(stats)
        Return form.working_image
    End Function

    'A form that draws with the given data table and no template
    Private Shared Function DrawingForm(ByVal dataTable As String) As _2142SigGen.Form1
        ' data_table.txt lines name a variable and the markers around its value in the stats; the
        ' form is not shown.
        Dim folder As String = NewProgramFolder()
        File.WriteAllText(folder & "data_table.txt", dataTable)
        Return NewSigGen(folder, False)
    End Function

    'The columns that hold anything but background, in the rows from top on
    Private Shared Function TextColumns(ByVal sig As Bitmap, Optional ByVal top As Integer = 0) As Integer()
        ' For each x, checks every row from top to the bottom edge; the columns come back in
        ' increasing order.
        Return Enumerable.Range(0, sig.Width).Where(Function(x) Enumerable.Range(top, sig.Height - top).Any(Function(y) Not SameColour(sig.GetPixel(x, y), Background))).ToArray()
    End Function

    <Fact>
    Public Sub TextLinesFillVariablesAndAlign()
        Dim form As _2142SigGen.Form1 = DrawingForm("nick,<n>,</n>" & vbLf & "player_name,<p>,</p>" & vbLf)
        ' The prefix goes before player_name, as the [TC]Ann literal below shows.
        form.prefix.Text = "[TC]"
        Dim stats As String = "<n>Bob</n><p>Ann</p>"
        ' Arial 10 white at x 200, y 40; the tests append the alignment, r, l or c, as a further
        ' field.
        Dim style As String = ",Arial,10,regular,White,sb,200,40"
        ' A layout with variables and the literal line it should turn into must mark the same set
        ' of columns.
        Dim sameAs = Sub(layout As String, literal As String)
                         Dim a As Integer() = TextColumns(Draw(form, layout, stats))
                         Assert.NotEmpty(a)
                         Assert.Equal(TextColumns(Draw(form, literal, stats)), a)
                     End Sub
        sameAs("text:Hi {nick}!" & style & ",r", "text:Hi Bob!" & style & ",r")
        sameAs("text:{player_name}" & style, "text:[TC]Ann" & style)
        ' An unknown variable is drawn as xxx.
        sameAs("text:{unknown}" & style & ",c", "text:xxx" & style & ",c")
        Dim right As Integer() = TextColumns(Draw(form, "text:Hi {nick}!" & style & ",r", stats))
        Dim left As Integer() = TextColumns(Draw(form, "text:Hi {nick}!" & style & ",l", stats))
        Dim centre As Integer() = TextColumns(Draw(form, "text:Hi {nick}!" & style & ",c", stats))
        ' x 200 is the anchor: right-aligned text ends between 190 and 200, left-aligned starts
        ' between 200 and 205, and centred text spans it.
        Assert.InRange(right.Max(), 190, 200)
        Assert.InRange(left.Min(), 200, 205)
        Assert.True(centre.Min() < 200 And centre.Max() > 200)
        form.Close()
    End Sub

    <Fact>
    Public Sub ProgressTextIsCentredUnderTheBarInItsOwnFont()
        ' rank_image gives rank05.png, rank 5, and player_progress_under gives 400 of 520 as the
        ' text under the bar.
        Dim form As _2142SigGen.Form1 = DrawingForm("player_progress_under,<u>,</u>" & vbLf & "rank_image,<r>,</r>" & vbLf)
        Dim sig As Bitmap = Draw(form, "progress:100,10,200,8,Lime,Tahoma,14,regular,White,aa,15,100", "<r>rank05.png</r><u>400 of 520</u>")
        ' On a 200 px bar from x 100, (400 − 330) / (520 − 330) fills about 74 px, so lime at 170
        ' and background at 175.
        Assert.Equal(Color.Lime.ToArgb(), sig.GetPixel(170, 12).ToArgb())
        Assert.True(SameColour(sig.GetPixel(175, 12), Background))
        ' Rows from 22 down miss the 8 px bar at y 10, leaving only the text; its middle column
        ' must fall within 3 of 200, the bar's centre 100 + 200 / 2.
        Dim text As Integer() = TextColumns(sig, 22)
        Assert.InRange((text.Min() + text.Max()) / 2, 197, 203)
        form.Close()
    End Sub

    <Fact>
    Public Sub ImageAndTimeLinesDrawOnlyWhatTheyAsk()
        Dim folder As String = NewProgramFolder()
        ' Start markers lack the closing >, so each captured value begins with >, the form
        ' ParseTime takes in the by-PID test.
        File.WriteAllText(folder & "data_table.txt", String.Join(vbLf, {"time_total", "time_lone_wolf", "time_squad_member", "time_squad_leader", "time_commander"}.Select(Function(t) t & ",<" & t & ",</" & t & ">")))
        MakeImage(folder & "images/white.png", Color.White)
        Dim form As _2142SigGen.Form1 = NewSigGen(folder, False)
        'An image from the program's folder at half opacity is laid once over the background
        Dim sig As Bitmap = Draw(form, "image:images\white.png,0,0,16,16,50", "")
        Assert.InRange(sig.GetPixel(8, 8).R, 130, 140)
        'A pie in colours whose names hold "ar" draws no bar over its corner
        Dim times As String = "<time_total>3 07:15:00</time_total><time_lone_wolf>1 00:00:00</time_lone_wolf><time_squad_member>1 00:00:00</time_squad_member><time_squad_leader>0 12:00:00</time_squad_leader><time_commander>0 01:00:00</time_commander>"
        sig = Draw(form, "time:pie,300,20,60,60,DarkRed,DarkBlue,DarkOrange,DarkGreen,100", times)
        ' 330,50 is the centre of the 60 px pie at 300,20, and is filled.
        Assert.False(SameColour(sig.GetPixel(330, 50), Background))
        ' 302,22 is inside the pie's square but outside its circle, so it stays background unless
        ' a bar is drawn there.
        Assert.True(SameColour(sig.GetPixel(302, 22), Background))
        form.Close()
    End Sub

    <Fact>
    Public Sub AwardsPickOnOffAndTheHighestBadgeLevel()
        Dim folder As String = SampleProgram(SampleLayout)
        ' An empty data table: awards are matched from the stats text itself.
        File.WriteAllText(folder & "data_table.txt", "")
        Dim form As _2142SigGen.Form1 = NewSigGen(folder, False)
        ' Awards at x 0, 20, 40, 60 and 80 on row 0; the probes read their centres at x + 8, y 8.
        Dim layout As String = String.Join(vbLf, {"MEDAL200", "MEDAL201", "BADGE100", "BADGE101", "BADGE102"}.Select(Function(a, i) "award:" & a & "," & (i * 20) & ",0,16,16"))
        ' BADGE100 is listed at levels 1 and 3, so level 3 (blue) must win; BADGE102 is absent and
        ' falls to its off image (cyan); the medals follow their _on and _off names.
        Dim sig As Bitmap = Draw(form, layout, "MEDAL200_on.gif MEDAL201_off.gif BADGE100_1_selected.gif BADGE100_3_selected.gif BADGE101_1_selected.gif")
        Dim expected As Color() = {Color.Red, Color.Lime, Color.Blue, Color.Yellow, Color.Cyan}
        Assert.Equal(expected.Select(Function(c) c.ToArgb()), Enumerable.Range(0, 5).Select(Function(i) sig.GetPixel(i * 20 + 8, 8).ToArgb()))
        form.Close()
    End Sub

End Class
