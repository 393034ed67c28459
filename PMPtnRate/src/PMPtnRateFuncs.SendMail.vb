Imports PMLib32
Imports System.IO
Imports System.Text

Partial Module PMPtnRateFuncs

    ' SMTP Server account
    Public Const SmtpHost As String = "localhost"
    Public Const SmtpPort As Integer = 25
    Public Const SmtpSenderAccountPwd As String = "<SMTP_PASSWORD>"



    ''' <summary>
    ''' Num is an index into Units. ClientRequestEmail sends only to Rpts.Send2Mail with no CC;
    ''' otherwise the WBmail To and CC lists are used. Returns True only after Send completes.
    ''' </summary>
    Public Function SendMail(Num As Integer, ClientRequestEmail As Boolean) As Boolean
        ' Note:
        ' There are too many unit_struct in another formerly developped code module
        ' who are using index numbers as parameter, not the unit_struct item. So,
        ' in order to save time because the shift from index number to unit item 
        ' in remnant code means editing a lot of other parts of code, the choice 
        ' is to use "index numbers" instead of unit item as function parameter.

        SendMail = False
        ' Any failure, such as a missing attachment file, an unknown encoding name or an SMTP
        ' error, jumps to Errhand and returns False.
        On Error GoTo Errhand

        ' Create smtp client
        Dim mysmtp As New System.Net.Mail.SmtpClient
        Dim mymsg As New System.Net.Mail.MailMessage
        Dim MyAttachment As System.Net.Mail.Attachment

        ' Create file information
        Dim infoMyFile As FileInfo

        ' Check the file size of bodyTextFile
        infoMyFile = My.Computer.FileSystem.GetFileInfo(Units(Num).WBmail.Attachment(1))

        ' Define the smtp server
        mysmtp.Host = SmtpHost
        mysmtp.Port = SmtpPort

        ' Define the smtp sender account and its password
        mysmtp.Credentials = New System.Net.NetworkCredential("WormBox@mail.example", SmtpSenderAccountPwd)

        ' Set encoding
        mymsg.Subject = Units(Num).WBmail.Subject
        mymsg.SubjectEncoding = Encoding.GetEncoding(Units(Num).WBmail.Encoding)
        mymsg.BodyEncoding = Encoding.GetEncoding(Units(Num).WBmail.Encoding)

        mymsg.From = New System.Net.Mail.MailAddress("WormBox@mail.example")

        ' Only the exact value "HIGH" gives high priority. Any other value, including lowercase,
        ' is Normal.
        mymsg.Priority = If(Units(Num).WBmail.Priority = "HIGH", System.Net.Mail.MailPriority.High, System.Net.Mail.MailPriority.Normal)

        ' Set flag indicating email body uses HTML
        mymsg.IsBodyHtml = Units(Num).WBmail.IsBodyHtml

        If ClientRequestEmail Then
            ' Special case when sending Client request mails
            ' - To email address may be multiple
            ' - Cc and Bcc are not needed
            mymsg.To.Add(Units(Num).Rpts.Send2Mail)
            PMDll.WriteMsgFile(MsgFileName, "Email setup2: subject/From/To/CC/Priority = " +
                Units(Num).WBmail.Subject + " / WormBox@mail.example / " +
                Units(Num).WBmail.ToEmail + " / " + Units(Num).WBmail.CcEmail + " / " + Units(Num).WBmail.Priority)

        Else


            Dim aryToEmail() As String
            Dim m1 As Integer

            ' Check empty
            If Units(Num).WBmail.ToEmail <> "None" Then

                ' Addresses are separated by semicolons, and "None" means no recipients. An empty
                ' entry, as from a trailing semicolon, makes Add raise an error.
                aryToEmail = Split(Units(Num).WBmail.ToEmail, ";")
                For m1 = 0 To UBound(aryToEmail)
                    mymsg.To.Add(aryToEmail(m1))
                Next m1
            End If

            aryToEmail = Nothing

            ' Check empty
            If Units(Num).WBmail.CcEmail <> "None" Then

                aryToEmail = Split(Units(Num).WBmail.CcEmail, ";")
                For m1 = 0 To UBound(aryToEmail)
                    mymsg.CC.Add(aryToEmail(m1))
                Next m1
            End If

            PMDll.WriteMsgFile(MsgFileName, "Email setup2: subject/From/To/CC/Priority = " +
                Units(Num).WBmail.Subject + " / WormBox@mail.example / " +
                Units(Num).WBmail.ToEmail + " / " + Units(Num).WBmail.CcEmail + " / " + Units(Num).WBmail.Priority)

        End If

        ' Add attachment logo embedded in hmtl report file
        PMDll.WriteMsgFile(MsgFileName, "Email setup4: attachment(1) in mail = " + Units(Num).WBmail.Attachment(1))
        MyAttachment = New System.Net.Mail.Attachment(Units(Num).WBmail.Attachment(0))
        MyAttachment.Name = "LogoImg"
        ' This must match the cid:Logo written into the body below, or the logo will not show
        ' inline.
        MyAttachment.ContentId = "Logo"
        mymsg.Attachments.Add(MyAttachment)
        MyAttachment = Nothing

        ' Add attachment report embedded in email body
        MyAttachment = New System.Net.Mail.Attachment(Units(Num).WBmail.Attachment(1))
        mymsg.Attachments.Add(MyAttachment)

        ' Set email message body
        PMDll.WriteMsgFile(MsgFileName, "Email setup5: Set body")

        ' 81920 bytes is 80 KiB. Larger reports only go as an attachment under a short note.
        ' Smaller ones are also inlined as the body.
        If infoMyFile.Length > 81920 Then
            mymsg.Body = "<html><body>您好，报告文件较大，请参看附件。" +
                        "<p>Please refer to attached report file." +
                        Units(Num).WBmail.EmailSignature + "</body></html>"

        Else

            Dim bodytext As String
            ' The report is read as UTF-8 whatever WBmail.Encoding says.
            bodytext = My.Computer.FileSystem.ReadAllText(Units(Num).WBmail.Attachment(1), Encoding.UTF8)
            ' The body's image002.png reference becomes cid:Logo, which points at the logo
            ' attachment's ContentId. Both names must stay in step.
            mymsg.Body = Replace(Replace(bodytext, "image002.png", "cid:Logo"), "</body>", Units(Num).WBmail.EmailSignature + "</body>")
        End If

        ' Send email
        PMDll.WriteMsgFile(MsgFileName, "Email setup5: sending email ...")
        mysmtp.Send(mymsg)
        PMDll.WriteMsgFile(MsgFileName, "Email sent out! ")
        mysmtp.Dispose()
        mymsg.Dispose()

        SendMail = True
        Exit Function

Errhand:
        PMDll.WriteMsgFile(MsgFileName, "Error: Send mail function for unit! " + Units(Num).NameUnit)
        mysmtp.Dispose()
        mymsg.Dispose()
        Return SendMail
    End Function




End Module
