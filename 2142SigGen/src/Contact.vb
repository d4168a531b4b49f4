''' <summary>
''' Collects a feedback category, a message and an optional email address, then submits them to a
''' remote server as URL-encoded query parameters of a single HTTP GET request. A successful reply
''' brings up a thank-you and closes the form. An exception shows an error and leaves the form open
''' with its text intact. Click handlers clear or replace each field's placeholder text.
''' </summary>
Public Class Contact

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub submit_comment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        submit_comment.Click
        'submits info to server: 
        Dim link As String
        Dim req As System.Net.HttpWebRequest
        Dim res As System.Net.HttpWebResponse

        ' Only the exact placeholder counts as no address and is sent as "Anon". Any other
        ' content, including an empty box, is encoded and sent as the sender.
        If email.Text = "<email address> (optional)" Then
            link = "http://www.sigtool-feedback.example/2142sg/contact.php?cat=" + _
                System.Web.HttpUtility.UrlEncode(contact_type.Text) + "&msg=" + _
                System.Web.HttpUtility.UrlEncode(message.Text) + "&from=" + "Anon"
        Else
            link = "http://www.sigtool-feedback.example/2142sg/contact.php?cat=" + _
                System.Web.HttpUtility.UrlEncode(contact_type.Text) + "&msg=" + _
                System.Web.HttpUtility.UrlEncode(message.Text) + "&from=" + System.Web.HttpUtility.UrlEncode(email.Text)
        End If

        Try
            req = System.Net.HttpWebRequest.Create(link)
            req.KeepAlive = False
            req.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; SV1; .NET CLR 2.0.50727)"
            ' A failure to connect or an error status raises an exception here, so the Catch runs
            ' before any thank-you is shown.
            res = req.GetResponse
            Dim rdr As Object = New System.IO.StreamReader(res.GetResponseStream, System.Text.Encoding.Default)
            Dim line As String
            ' The reply is read line by line to its end before the reader is closed.
            line = rdr.readline
            Dim text As String
            While Not line Is Nothing
                text += line
                line = rdr.readline
            End While
            rdr.close()
            MsgBox("Thanks for your message - if you entered your email address I'll get back to you as soon as I " + _
                        "can.", MsgBoxStyle.Information, "Feedback Sent")

            Me.Close()
        Catch
            ' The message stays in the form, so that it can be sent again
            MsgBox("Your message could not be sent - please try again later", MsgBoxStyle.Critical, "Feedback Not Sent")
        End Try


    End Sub

    Private Sub email_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles email.Click
        ' Clearing only on an exact placeholder match keeps text the user has already typed.
        If sender.text = "<email address> (optional)" Then
            sender.text = ""
        End If
    End Sub

    Private Sub contact_type_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
         contact_type.Click
        If sender.text = "<feedback type>" Then
            ' The placeholder is swapped for "General" rather than cleared, which gives the form a
            ' default category.
            sender.text = "General"
        End If
    End Sub

    Private Sub message_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles message.Click
        If sender.text = "<your message>" Then
            sender.text = ""
        End If
    End Sub

    Private Sub cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancel.Click
        Me.Close()
    End Sub

    Private Sub email_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles email.TextChanged

    End Sub


End Class
