' The main program's jobs, through its own forms, against the stand-ins that tests/run.sh starts.
Public Class SigGenTests

    'A new program folder whose version the home site answers so (no answer when Nothing)
    Private Shared Function ProgramAnswering(ByVal answer As String) As String
        Dim folder As String = NewProgramFolder()
        ' A random suffix makes each folder's version unique, so the page written for it answers
        ' only this folder's program and tests cannot pick up each other's answers.
        Dim version As String = "1.0.2-" & Guid.NewGuid().ToString("N")
        File.WriteAllText(folder & "version.txt", version)
        ' With Nothing no page is written for that version, so the home site has no answer to give
        ' at start-up.
        If answer IsNot Nothing Then WritePage("http://www.siggen-home.example/runchecks/2142siggen_" & version & ".txt", answer)
        Return folder
    End Function

    'Starts Form1 in the folder for a start-up that closes it
    Private Shared Function StartClosing(ByVal folder As String) As _2142SigGen.Form1
        Dim form As _2142SigGen.Form1 = NewSigGen(folder, False)
        ' Show runs the form's Load. When Load closes the form, the exception is swallowed so the
        ' caller can still check IsDisposed.
        Try
            form.Show()
        Catch ex As NullReferenceException
            'Mono's Form fails on a form that its Load closed
        End Try
        Return form
    End Function

    <Fact>
    Public Sub OptionsOkWritesSettingsThatForm1ReadsBack()
        Dim options As New _2142SigGen.Options
        options.Show()
        options.default_user.Text = "SamplePlayer"
        options.default_prefix.Text = "[TC]"
        options.template.Text = "Sample"
        options.default_file_name.Text = "mysig"
        options.you_host.Checked = True
        options.ftp_server.Text = "localhost"
        options.ftp_user.Text = "siggen"
        options.ftp_password.Text = "se,cr:et"
        options.ftp_mode.Text = "Passive"
        options.default_extension.Text = ".gif"
        ' Saving writes settings.txt under Application.StartupPath, the same folder Form1 is
        ' started in and read from below.
        options.save_settings.PerformClick()
        options.Close()

        Dim form As _2142SigGen.Form1 = NewSigGen(Application.StartupPath & "/")
        Dim values As String() = File.ReadAllText(Application.StartupPath & "/settings.txt").Trim().Split(","c)
        ' A saved file always has fourteen comma-separated fields; a stray comma in any value
        ' would change this count.
        Assert.Equal(14, values.Length)
        Assert.Equal("SamplePlayer", form.pid.Text)
        Assert.Equal("[TC]", form.prefix.Text)
        Assert.Equal("Sample", form.template.Text)
        Assert.NotEqual("se,cr:et", values(8))
        Assert.Equal("se,cr:et", form.UnObfuscateString(values(8)))
        ' Fields 6 and 10 are left unchecked; the rest are matched by index against what was
        ' typed.
        Assert.Equal({"mysig", "N", "localhost", "siggen", "Passive", ".gif", "Y"}, {values(3), values(4), values(5), values(7), values(9), values(11), values(12)})
        Dim shown As String = Nothing
        Using boxes As New MessageBoxes
            ' This runs when MenuItem8 opens Options as a dialog. It records the reloaded password
            ' and whether ftp_settings is enabled, checks we_host and records that flag again. It
            ' then cancels, so settings.txt is not rewritten.
            boxes.OnDialog = Sub(f)
                                 Dim again As _2142SigGen.Options = CType(f, _2142SigGen.Options)
                                 shown = again.ftp_password.Text & " " & again.ftp_settings.Enabled
                                 again.we_host.Checked = True
                                 shown &= " " & again.ftp_settings.Enabled
                                 again.cancel_settings.PerformClick()
                             End Sub
            form.MenuItem8.PerformClick()
        End Using
        ' "True False" shows that you_host, saved earlier, enables the FTP settings and that
        ' choosing we_host disables them.
        Assert.Equal("se,cr:et True False", shown)
        form.Close()
    End Sub

    <Fact>
    Public Sub StartUpShowsNewsRefreshesTheDataTableAndListsTemplates()
        Dim folder As String = ProgramAnswering("news:Hello from home")
        ' This stale row must be gone after start-up replaces the table.
        File.WriteAllText(folder & "data_table.txt", "old,x,y")
        MakeTemplate(folder & "src/", "description:x", folder, "Listed")
        Dim form As _2142SigGen.Form1 = NewSigGen(folder)
        Assert.Equal("Hello from home", form.news.Text)
        Assert.Equal("Version " & File.ReadAllText(folder & "version.txt"), form.program_version.Text)
        Dim table As String() = File.ReadAllLines(folder & "data_table.txt")
        Assert.Contains("player_name,lblPlayerName>,</span>", table)
        ' The table is rewritten rather than appended to, so the old row disappears.
        Assert.DoesNotContain("old,x,y", table)
        Assert.Contains("Ground Based Tank,tank_gbt", File.ReadAllLines(folder & "conversion_table.txt"))
        Assert.Equal({"Listed"}, form.template.Items.Cast(Of String)())
        form.Close()
    End Sub

    <Fact>
    Public Sub StartUpClosesWhenTheHomeSiteIsSilentOrDisablesIt()
        ' Both cases, no page at all and a disabled answer, must each raise exactly one message
        ' box with its own caption and leave the form disposed.
        For Each answer As String In {Nothing, "disabled:Switched off"}
            Using boxes As New MessageBoxes
                Dim form As _2142SigGen.Form1 = StartClosing(ProgramAnswering(answer))
                Assert.Equal(If(answer Is Nothing, "2142 Sig Generator - Validation Failed", "2142 Sig Generator - Application Disabled"), boxes.Captions.Single())
                Assert.True(form.IsDisposed)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub StartUpMigratesATwelveFieldSettingsFile()
        Dim folder As String = Application.StartupPath & "/"
        ' This is a twelve-field line. Start-up must append field 12 as "Y" and field 13 as an
        ' eight-digit index, and keep that same index in unique_index.
        File.WriteAllText(folder & "settings.txt", "Player1,,Sample,mysig,N,ftp.example,21,me,,Active,sigs,.png" & vbLf)
        Dim form As _2142SigGen.Form1 = NewSigGen(folder)
        Dim values As String() = File.ReadAllText(folder & "settings.txt").Trim().Split(","c)
        Assert.Equal(14, values.Length)
        Assert.Equal("Y", values(12))
        Assert.Matches("^[0-9]{8}$", values(13))
        Assert.Equal(values(13), form.unique_index)
        Assert.Equal("Player1", form.pid.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub ContactSubmitSendsCategoryMessageAndAnonymousAddress()
        Using boxes As New MessageBoxes
            Dim contact As New _2142SigGen.Contact
            contact.Show()
            contact.contact_type.Text = "Bug"
            contact.message.Text = "It & works"
            contact.submit_comment.PerformClick()
            Assert.True(boxes.WaitFor("Feedback Sent"))
            Assert.True(contact.IsDisposed)
        End Using
        ' The & is sent as %26 and the spaces as +. With no address given, from is Anon. The
        ' trailing space ends the query within the log line.
        Assert.Contains(File.ReadAllLines(WebLog), Function(l) l.Contains("/2142sg/contact.php?cat=Bug&msg=It+%26+works&from=Anon "))
        'A feedback form that can't be reached: the message is kept and not said to be sent
        Dim page As String = WebFolder & "www.sigtool-feedback.example/2142sg/contact.php"
        ' Moving the page aside makes the request fail. It is moved back before any assert, so a
        ' failing check cannot leave it missing for later tests.
        File.Move(page, page & ".off")
        Using boxes As New MessageBoxes
            Dim contact As New _2142SigGen.Contact
            contact.Show()
            contact.message.Text = "Kept"
            contact.submit_comment.PerformClick()
            File.Move(page & ".off", page)
            Assert.Equal({"Feedback Not Sent"}, boxes.Captions)
            Assert.False(contact.IsDisposed)
            Assert.Equal("Kept", contact.message.Text)
            contact.Close()
        End Using
    End Sub

    <Fact>
    Public Sub APatchAnswerStartsACopyOfThePatcherAndCloses()
        Dim folder As String = ProgramAnswering("patch:Patch now?:p103.zip")
        WriteRecorder(folder & "Patcher.exe", "", folder & "patcher.txt")
        Using boxes As New MessageBoxes
            ' Answering Yes accepts the patch, after which the form must close.
            boxes.Answer = DialogResult.Yes
            Dim form As _2142SigGen.Form1 = StartClosing(folder)
            Assert.Equal({"2142 Sig Generator - Patch Available"}, boxes.Captions)
            Assert.True(form.IsDisposed)
        End Using
        ' A copy of the patcher must exist beside the original.
        Assert.True(File.Exists(folder & "Patcher_tmp.exe"))
        ' The started copy runs on its own, so the wait gives it time to write patcher.txt with
        ' the zip name from the answer.
        Threading.Thread.Sleep(1000)
        Assert.Equal("p103.zip", File.ReadAllText(folder & "patcher.txt").Trim())
    End Sub

    <Fact>
    Public Sub AboutCloseFileExitAndTheBrowserLinks()
        Dim about As New _2142SigGen.About
        about.Show()
        about.close_about.PerformClick()
        Assert.True(about.IsDisposed)
        Dim form As _2142SigGen.Form1 = NewSigGen(NewProgramFolder())
        ' These items are only clicked, to show that none of them closes the form or throws.
        For Each link As MenuItem In {form.MenuItem6, form.MenuItem3, form.MenuItem4, form.MenuItem10, form.MenuItem11}
            link.PerformClick()
        Next
        form.get_more.PerformClick()
        Assert.False(form.IsDisposed)
        ' File exit is the only click here that must dispose the form.
        form.MenuItem5.PerformClick()
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub PickingATemplateUnpacksItAndShowsItsDetails()
        Dim folder As String = NewProgramFolder()
        MakeTemplate(folder & "src/", "description:A test template" & vbLf & "author:Tester" & vbLf & "homepage:www.siggen-home.example/t" & vbLf, folder, "Picked")
        Dim form As _2142SigGen.Form1 = NewSigGen(folder)
        ' The list is replaced so that the selection below fires for the template made above,
        ' whatever start-up listed.
        form.template.Items.Clear()
        form.template.Items.Add("Picked")
        ' Changing SelectedIndex is what unpacks the template into tmp/ and fills in its details.
        form.template.SelectedIndex = 0
        Assert.True(File.Exists(folder & "tmp/Layout.txt"))
        Assert.True(File.Exists(folder & "tmp/Background.png"))
        Assert.Equal("A test template", form.template_description.Text)
        Assert.Equal("Tester", form.template_author.Text)
        Assert.Equal("www.siggen-home.example/t", form.template_homepage.Text)
        Assert.Equal("300 by 60 pixels", form.image_size.Text)
        ' Generating is allowed only once a template has been unpacked.
        Assert.True(form.generate_sig.Enabled)
        form.Close()
    End Sub

End Class
