' The main program's jobs, through its own forms, against the stand-ins that tests/run.sh starts.
Public Class SigGenTests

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
        options.save_settings.PerformClick()
        options.Close()

        Dim form As _2142SigGen.Form1 = NewSigGen(Application.StartupPath & "/")
        Dim values As String() = File.ReadAllText(Application.StartupPath & "/settings.txt").Trim().Split(","c)
        Assert.Equal(14, values.Length)
        Assert.Equal("SamplePlayer", form.pid.Text)
        Assert.Equal("[TC]", form.prefix.Text)
        Assert.Equal("Sample", form.template.Text)
        Assert.NotEqual("se,cr:et", values(8))
        Assert.Equal("se,cr:et", form.UnObfuscateString(values(8)))
        Assert.Equal({"mysig", "N", "localhost", "siggen", "Passive", ".gif", "Y"}, {values(3), values(4), values(5), values(7), values(9), values(11), values(12)})
        form.Close()
    End Sub

    <Fact>
    Public Sub PickingATemplateUnpacksItAndShowsItsDetails()
        Dim folder As String = NewProgramFolder()
        MakeTemplate(folder & "src/", "description:A test template" & vbLf & "author:Tester" & vbLf & "homepage:www.siggen-home.example/t" & vbLf, folder, "Picked")
        Dim form As _2142SigGen.Form1 = NewSigGen(folder)
        form.template.Items.Clear()
        form.template.Items.Add("Picked")
        form.template.SelectedIndex = 0
        Assert.True(File.Exists(folder & "tmp/Layout.txt"))
        Assert.True(File.Exists(folder & "tmp/Background.png"))
        Assert.Equal("A test template", form.template_description.Text)
        Assert.Equal("Tester", form.template_author.Text)
        Assert.Equal("www.siggen-home.example/t", form.template_homepage.Text)
        Assert.Equal("300 by 60 pixels", form.image_size.Text)
        Assert.True(form.generate_sig.Enabled)
        form.Close()
    End Sub

End Class
