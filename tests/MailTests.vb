''' <summary>
''' Sends mail through Library.SendMail to a test SMTP server and reads the result from its Maildir,
''' picking this test's message out by a fresh To address. Each send runs inside Boxes, so an error
''' box is closed and its text returned; an empty list means no box was shown.
''' </summary>
Public Class MailTests
    Inherits TestFolder

    ' The Maildir of the SMTP server that ctu.sh starts for the tests on mail.example, port 50000.
    Private Shared ReadOnly Maildir As String = Environment.GetEnvironmentVariable("CTU_MAILDIR")
    ''' <summary>
    ''' A new GUID for each instance keeps this test's message apart from the others in the same
    ''' Maildir.
    ''' </summary>
    Private ReadOnly Address As String = "user" & Guid.NewGuid().ToString("N") & "@example.com"

    Private Function Send(ByVal attachment As String) As List(Of String)
        Return Boxes(Sub() Library.SendMail("CTU@administrator", Address, "The Message From CTU Application", "The all mission has completed.", attachment))
    End Function

    Private Function Delivered() As String
        ' Assert.Single fails if the message is missing or arrived twice.
        Return Assert.Single(Directory.GetFiles(Path.Combine(Maildir, "new")).Select(AddressOf File.ReadAllText), Function(m) m.Contains("To: " & Address))
    End Function

    <Fact>
    Public Sub MailCarriesTheReport()
        Dim report As String = Make("CTUResult.txt", "all matched")

        Assert.Empty(Send(report))

        Dim message As String = Delivered()
        Assert.Contains("From: CTU@administrator", message)
        Assert.Contains("Subject: The Message From CTU Application", message)
        Assert.Contains("The all mission has completed.", message)
        Assert.Contains("CTUResult.txt", message)
        ' The attachment is carried as base64, so the report text is looked for in that form.
        Assert.Contains(Convert.ToBase64String(Text.Encoding.ASCII.GetBytes("all matched")), message)
        ' The next run writes the same report again.
        File.WriteAllText(report, "next run")
    End Sub

    <Fact>
    Public Sub MailTooLargeForTheServerIsSentAgainWithoutTheReport()
        ' A 200,000-character report is expected to be too large for the server; the send still
        ' succeeds without a box, but the message comes without the file.
        Dim report As String = Make("CTUResult.txt", New String("x"c, 200000))

        Assert.Empty(Send(report))

        Dim message As String = Delivered()
        Assert.Contains("The all mission has completed.", message)
        Assert.DoesNotContain("CTUResult.txt", message)
        File.WriteAllText(report, "next run")
    End Sub

    <Fact>
    Public Sub MailRefusedWithoutReportIsNotSentAgain()
        ' 2000 lines of 70 characters come to about 144,000 bytes with no attachment to drop, so
        ' no smaller resend is left and one failure box is expected.
        Dim body As String = String.Join(vbCrLf, Enumerable.Repeat(New String("x"c, 70), 2000))

        Dim texts As List(Of String) = Boxes(Sub() Library.SendMail("CTU@administrator", Address, "The Message From CTU Application", body))

        Assert.StartsWith("メールの送信に失敗しました。", Assert.Single(texts))
    End Sub

    <Fact>
    Public Sub ShowFileAnswersFalseForMissingFile()
        Assert.False(Library.ShowFile(Path.Combine(Root, "missing.txt")))
    End Sub

End Class
