Imports System.IO
Imports System.Net

''' <summary>
''' Class_Email.SendEmail against the SMTP stand-in on port 587 of this machine, where /etc/hosts
''' points smtp.gmail.com and smtp-mail.outlook.com (see .ci/run).
''' </summary>
Public Class EmailTests
    <Fact>
    Public Sub SendEmailGoesThroughTheSendersProviderOnly()
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "smtp-standin-" & Guid.NewGuid().ToString("N"))
        ' The folder name is new on every run, so the .pfx beside it is missing and a fresh
        ' certificate is made.
        Dim StandIn As New SmtpStandIn.SmtpStandIn(587, Folder, Path.Combine(Folder & ".pfx"))
        StandIn.Start()
        ' The callback applies to the whole process, so it accepts only a certificate whose hash
        ' matches that of SmtpStandIn, and the Finally block resets it for later tests.
        ServicePointManager.ServerCertificateValidationCallback =
            Function(s, Cert, Chain, Errors) Cert.GetCertHashString() = StandIn.Certificate.GetCertHashString()
        Try
            ' One Class_Email sends both: the second message goes to its own recipient alone.
            Dim Kept As New Class_Email()
            Dim From As String = "desk.alerts@gmail.com", Pswd As String = "pw1", [To] As String = "first@example.org", Body As String = "ABC broke 1.25"
            Kept.SendEmail(From, Pswd, [To], "Alert ABC", Body, False)
            ' The second sender's domain is in mixed case and is expected to be sent just the
            ' same.
            From = "night.desk@Hotmail.COM" : [To] = "second@example.org" : Body = "XYZ halted"
            Kept.SendEmail(From, Pswd, [To], "Alert XYZ", Body, False)
            ' File names start with a timestamp, but each message is still found by its subject,
            ' not its position.
            Dim Saved As String() = Directory.GetFiles(Folder).OrderBy(Function(f) f).Select(Function(f) File.ReadAllText(f)).ToArray()
            Assert.Equal(2, Saved.Length)
            For Each Expected In {({"desk.alerts@gmail.com", "Alert ABC", "ABC broke 1.25", "first"}), ({"night.desk@Hotmail.COM", "Alert XYZ", "XYZ halted", "second"})}
                Dim Mail As String = Saved.Single(Function(m) m.Contains("Subject: " & Expected(1)))
                ' Each part must be followed by CRLF, so a header value is matched whole; the
                ' recipient is stored in angle brackets as it was given in RCPT TO.
                For Each Part In {"X-StandIn-Login: " & Expected(0), "From: " & Expected(0), "X-StandIn-Rcpt-To: <" & Expected(3) & "@example.org>", "To: " & Expected(3) & "@example.org", vbCrLf & Expected(2)}
                    Assert.True(Mail.Contains(Part & vbCrLf), Part & " is not in" & vbCrLf & Mail)
                Next
            Next

            ' Another domain: a message box, and nothing is sent.
            Dim Shown As String = Nothing
            ' Closes the first open form it finds (the message box) and records its texts; until
            ' one opens, each tick does nothing.
            Dim Answerer As New Timer With {.Interval = 100}
            AddHandler Answerer.Tick,
                Sub()
                    If Application.OpenForms.Count = 0 Then Return
                    Answerer.Stop()
                    Dim Box As Form = Application.OpenForms(0)
                    Shown = String.Join(" ", Box.Controls.Cast(Of Control).Select(Function(c) c.Text)) & " " & Box.Text
                    Box.Close()
                End Sub
            Answerer.Start()
            From = "desk@example.com"
            Call New Class_Email().SendEmail(From, Pswd, [To], "Alert", Body, False)
            Answerer.Dispose()
            Assert.NotNull(Shown)
            ' Still two files: the unknown domain sent nothing.
            Assert.Equal(2, Directory.GetFiles(Folder).Length)
        Finally
            ServicePointManager.ServerCertificateValidationCallback = Nothing
            StandIn.Stop()
        End Try
    End Sub
End Class
