' Publishes each unit's company label to a status tag and emails HTML alarm notices for modules
' whose status history shows a pre-alert or alarm. init_global_statistic must run before
' global_statistic, because it fills GlobalUnitType, TagCompanyNameGlb and CompanyNameGlb in the
' shared Units array that global_statistic then writes out. CheckTimelyMsg scans status history
' for every module, applies a recovery counter and per-level enable flags, and calls SendTimelyMsg
' for at most one module per call. SendTimelyMsg reads index history, limit tags and contributor
' descriptions, builds the body and sends it over SMTP, returning whether the send completed.
Imports AppmCustomerInfo
Imports System.Net.Mail


Partial Module PMPtnRateFuncs


    ''' <summary>
    ''' Classifies each unit by its first module named ENTERPRISE, ENTCLD or CLOUD
    ''' (case-insensitive) and records the tag name and label that global_statistic later writes.
    ''' Results are also logged to the message file.
    ''' </summary>
    Sub init_global_statistic()

        Dim i, j As Integer

        ' The Catch is empty, so an exception silently stops processing of the remaining units.
        Try


            For i = 0 To NumUnits - 1

                ' Reset first so a unit left over from an earlier call is reclassified from
                ' scratch.
                Units(i).GlobalUnitType = 0
                For j = 0 To Units(i).NumMdls - 1
                    Select Case Units(i).Mdls(j).MdlName.ToUpper()
                        Case "ENTERPRISE"
                            Units(i).GlobalUnitType = 1
                            Exit For
                        Case "ENTCLD"
                            Units(i).GlobalUnitType = 2
                            Exit For
                        Case "CLOUD"
                            Units(i).GlobalUnitType = 3
                            Exit For
                        Case Else
                            Units(i).CompanyNameGlb = Units(i).Mdls(j).Name4Rpt
                    End Select
                Next

                If Units(i).GlobalUnitType <> 0 Then
                    ' For example, NameUnit "U1" gives the tag "MASCOT\U1_STS.DESC".
                    Units(i).TagCompanyNameGlb = "MASCOT\" & Units(i).NameUnit & "_STS.DESC"
                    Units(i).CompanyNameGlb = Units(i).Mdls(j).Name4Rpt
                Else
                    ' Units with no matching module get a single-space tag and label;
                    ' global_statistic skips them because their type is 0.
                    Units(i).TagCompanyNameGlb = " "
                    Units(i).CompanyNameGlb = " "
                End If
                PMDll.WriteMsgFile(MsgFileName, Units(i).TagCompanyNameGlb & " = " & Units(i).CompanyNameGlb)
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes each classified unit's label to its tag, relying on the values init_global_statistic
    ''' stored. Exceptions end the loop silently.
    ''' </summary>
    Sub global_statistic()

        Dim i As Integer

        Try


            For i = 0 To NumUnits - 1

                If Units(i).GlobalUnitType <> 0 Then
                    EFC21Dll.DbCommOcxFC7.SetData(Units(i).TagCompanyNameGlb, Units(i).CompanyNameGlb)
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Builds and sends one alarm email for module MNum of unit UNum. AlmType 1 and 2 use the SS
    ''' source and limit tags with NCTB contributors absent; 3 and 4 use the Safe tags and NCTB
    ''' contributors, while 1 and 2 use DCTB contributors.
    ''' </summary>
    Function SendTimelyMsg(UNum As Integer, MNum As Integer, AlmType As Integer) As Boolean

        Dim i, numAddr1, numAddr2 As Integer
        Dim AtmFiles As System.Net.Mail.Attachment
        Dim NumChrLabel, AlmType4Msg As String
        Dim InputEVStr, SSETAlarm, SafeAlarm As String
        Dim InputEV As Object
        Dim SafeVal As Double
        Dim InputNumArray() As String

        Try
            ' Starting at False makes every early Exit Function report failure.
            SendTimelyMsg = False
            AlmType4Msg = ""
            NumChrLabel = Units(UNum).Mdls(MNum).Name4Rpt & " " & Units(UNum).Rpts.UnitNameDisplay & " " & CustomerInfo.CompanyName
            Dim smtp As New SmtpClient
            Dim email As New MailMessage
            ' Only indices 0 to 4 are used by the contributor loops.
            ReDim InputNumArray(5)
            ' Specify the SMTP mailServer, user ID, Password       
            smtp.Host = SmtpHost
            smtp.Port = SmtpPort

            smtp.Credentials = New System.Net.NetworkCredential("alerts@sender.example", SmtpSenderAccountPwd)

            Select Case AlmType
                Case 1
                    AlmType4Msg = "操作波动预警"
                Case 2
                    AlmType4Msg = "操作波动报警"
                Case 3
                    AlmType4Msg = "异常工况预警"
                Case 4
                    AlmType4Msg = "异常工况报警"
                ' Any other level is logged and rejected before recipients, the body or tag reads
                ' are touched.
                Case Else
                    PMDll.WriteMsgFile(MsgFileName, "Error: wrong SendTimelyMsg function's AlarmType parameter: " & AlmType)
                    Exit Function
            End Select

            email.Subject = AlmType4Msg & " " & NumChrLabel

            PMDll.WriteMsgFile(MsgFileName, "SendTimelyMsg function subject: " & email.Subject)
            ' The same named encoding from the unit's mail settings is applied to both subject and
            ' body.
            email.SubjectEncoding = System.Text.Encoding.GetEncoding(Units(UNum).WBmail.Encoding)
            email.BodyEncoding = System.Text.Encoding.GetEncoding(Units(UNum).WBmail.Encoding)
            email.From = New MailAddress("alerts@sender.example")
            PMDll.WriteMsgFile(MsgFileName, "SendTimelyMsg function sender: " & email.From.Address)
            email.Priority = MailPriority.High
            email.IsBodyHtml = True
            ' "None" means no To recipients. A trailing semicolon yields an empty entry, which
            ' MailAddressCollection.Add rejects, sending control to the Catch.
            If Units(UNum).WBmail.ToEmail <> "None" Then
                Dim aryEmail() As String

                aryEmail = Split(Units(UNum).WBmail.ToEmail, ";")
                For numAddr1 = 0 To UBound(aryEmail)
                    email.To.Add(aryEmail(numAddr1))
                Next

            End If

            For numAddr1 = 0 To email.To.Count - 1
                PMDll.WriteMsgFile(MsgFileName, "SendTimelyMsg function to: " & email.To(numAddr1).Address)
            Next

            If Units(UNum).WBmail.CcEmail <> "None" Then
                Dim aryEmail() As String
                aryEmail = Split(Units(UNum).WBmail.CcEmail, ";")

                For numAddr2 = 0 To UBound(aryEmail)
                    email.CC.Add(aryEmail(numAddr2))
                Next

            End If

            For numAddr2 = 0 To email.CC.Count - 1
                PMDll.WriteMsgFile(MsgFileName, "SendTimelyMsg function cc: " & email.CC(numAddr2).Address)
            Next

            'add inline images to the email here
            AtmFiles = New Attachment(Units(UNum).WBmail.Attachment(0))
            ' ContentId "Logo" must match the "cid:Logo" image source in the body for the logo to
            ' display inline. The Attachment constructor opens the file named by Attachment(0); a
            ' missing file ends in the Catch.
            AtmFiles.Name = "LogoImg"
            AtmFiles.ContentId = "Logo"
            email.Attachments.Add(AtmFiles)
            PMDll.WriteMsgFile(MsgFileName, "SendTimelyMsg function completed email basic info setting.")

            Dim strBody1 As String = "<html><body><img border=0 width=119 height=30 src=""cid:Logo""><br><p><b>" & vbCrLf & "装&nbsp;&nbsp;置：" & vbCrLf & "</b>" & vbCrLf & Units(UNum).Rpts.UnitNameDisplay & vbCrLf & Units(UNum).Mdls(MNum).Name4Rpt & vbCrLf

            strBody1 += "<br><b>" & vbCrLf & "消息类型：" & vbCrLf & "</b>" & vbCrLf & AlmType4Msg & vbCrLf

            ' Levels 3 and 4 are labelled as the operating-condition index, levels 1 and 2 as the
            ' stability index.
            strBody1 += "<br><b>" & vbCrLf & If((AlmType = 4) Or (AlmType = 3), "工况指数：", "稳定指数：") & vbCrLf

            If (AlmType = 4) Or (AlmType = 3) Then
                InputEV = Nothing
                ' Reads the last 40 minutes of the index and reports its minimum through MaxMin.
                InputEV = EFC21Dll.DbCommOcxFC7.GetHisData(Now().AddMinutes(-40), Now, 40, Units(UNum).Mdls(MNum).SourceSafeTag)
                If InputEV Is Nothing Then
                    ' A failed tag read returns False and no email is sent.
                    PMDll.WriteMsgFile(MsgFileName, "Error: SendTimelyMsg function read tag failed: SourceSafeTag: " & Now().AddMinutes(-40) & "/" & Now() & "/" & Units(UNum).Mdls(MNum).SourceSafeTag)
                    Exit Function
                End If

                SafeVal = MaxMin([InputEV], 40, "Min")
                ' Keeps the first five characters, so 87.654321 becomes "87.65%" and 100 becomes
                ' "100%".
                InputEVStr = Microsoft.VisualBasic.Left(SafeVal.ToString(), 5) & "%"

                InputEV = Nothing
                InputEV = EFC21Dll.DbCommOcxFC7.GetData(Units(UNum).Mdls(MNum).SafeAlarmLimitTag)

                If InputEV Is Nothing Then
                    PMDll.WriteMsgFile(MsgFileName, "Error: SendTimelyMsg function read tag failed.SafeAlarmLimitTag:  " & Units(UNum).Mdls(MNum).SafeAlarmLimitTag)
                    Exit Function
                End If

                ' GetData returns an array; only its first element is used, truncated like the
                ' index value.
                SafeAlarm = Microsoft.VisualBasic.Left(InputEV(0).ToString(), 5) & "%"

                InputEV = Nothing
                InputEV = EFC21Dll.DbCommOcxFC7.GetData(Units(UNum).Mdls(MNum).SafeAlertLimitTag)

                If InputEV Is Nothing Then
                    PMDll.WriteMsgFile(MsgFileName, "Error: SendTimelyMsg function read tag failed. SafeAlertLimitTag: " & Units(UNum).Mdls(MNum).SafeAlertLimitTag)
                    Exit Function
                End If

                SSETAlarm = Microsoft.VisualBasic.Left(InputEV(0).ToString(), 5) & "%"

                PMDll.WriteMsgFile(MsgFileName, "SendTimelyMsg function completed email body setting 4 safe")
            Else
                InputEV = Nothing
                ' Same three reads as the Safe branch, taken from the SS tags instead.
                InputEV = EFC21Dll.DbCommOcxFC7.GetHisData(Now().AddMinutes(-40), Now(), 40, Units(UNum).Mdls(MNum).SourceSSTag)
                If InputEV Is Nothing Then
                    PMDll.WriteMsgFile(MsgFileName, "Error: SendTimelyMsg function read tag failed:SourceSSTag:  " & Now().AddMinutes(-40) & "/" & Now() & "/" & Units(UNum).Mdls(MNum).SourceSSTag)
                    Exit Function
                End If

                SafeVal = MaxMin([InputEV], 40, "Min")
                InputEVStr = Microsoft.VisualBasic.Left(SafeVal.ToString(), 5) & "%"

                InputEV = Nothing
                InputEV = EFC21Dll.DbCommOcxFC7.GetData(Units(UNum).Mdls(MNum).SsAlarmLimitTag)

                If InputEV Is Nothing Then
                    PMDll.WriteMsgFile(MsgFileName, "Error: SendTimelyMsg function read tag failed. SsAlarmLimitTag: " & Units(UNum).Mdls(MNum).SsAlarmLimitTag)
                    Exit Function
                End If

                SafeAlarm = Microsoft.VisualBasic.Left(InputEV(0).ToString(), 5) & "%"
                InputEV = Nothing
                InputEV = EFC21Dll.DbCommOcxFC7.GetData(Units(UNum).Mdls(MNum).SsAlertLimitTag)

                If InputEV Is Nothing Then
                    PMDll.WriteMsgFile(MsgFileName, "Error: SendTimelyMsg function read tag failed.SsAlertLimitTag:  " & Units(UNum).Mdls(MNum).SsAlertLimitTag)
                    Exit Function
                End If

                SSETAlarm = Microsoft.VisualBasic.Left(InputEV(0).ToString(), 5) & "%"

                PMDll.WriteMsgFile(MsgFileName, "SendTimelyMsg function completed email body setting 4 ss")
            End If

            ' SSETAlarm holds the alert limit and SafeAlarm the alarm limit, shown in that order
            ' inside the brackets.
            strBody1 = strBody1 & InputEVStr & "</b> [" & vbCrLf & "预警限" & vbCrLf & "=" & SSETAlarm & " " & vbCrLf & "报警限" & vbCrLf & "=" & SafeAlarm & "]"

            ' The occurrence time is not read from data; it is the current time minus five
            ' minutes.
            strBody1 += "<br><b>" & vbCrLf & "发生时间：" & vbCrLf & "</b>" & Now().AddMinutes(-5).ToString 'Now and timestamp happened before 5 minutes.

            ' CurrentGrpNo is treated as 1-based; a value of 0 indexes -1 and lands in the Catch.
            strBody1 += "<br><b>" & vbCrLf & "本班组号：" & vbCrLf & "</b>" & Units(UNum).ShiftGrpNameMap(Units(UNum).CurrentGrpNo - 1)

            strBody1 += "<br><br><b>" & vbCrLf & "主要决策参数表" & vbCrLf & "</b>" & "<br>---------------------------------------------------<br>" & " 相对占比 当前值 位置" & vbCrLf

            strBody1 += "<br>---------------------------------------------------<br>" & vbCrLf

            'Add the most important factors and their current values to the msg body.
            If (AlmType = 4) Or (AlmType = 3) Then

                ' Lists at most five contributors: NumInputs 3 gives rows 1 to 3, NumInputs 0
                ' gives none.
                For i = 0 To If(Units(UNum).Mdls(MNum).NumInputs < 5, Units(UNum).Mdls(MNum).NumInputs - 1, 4)
                    InputNumArray(i) = " " & (i + 1).ToString & "> "

                    InputEV = Nothing
                    InputEV = EFC21Dll.DbCommOcxFC7.GetData(Units(UNum).NameUnit & "\" & Units(UNum).Mdls(MNum).MdlName & "_NCTB" & (i + 1).ToString & ".DESC")

                    ' A failed read only cuts the table short; the email is still sent with the
                    ' rows gathered so far.
                    If InputEV Is Nothing Then
                        PMDll.WriteMsgFile(MsgFileName, "Error: SendTimelyMsg function read tag failed. " & Units(UNum).NameUnit & "\" & Units(UNum).Mdls(MNum).MdlName & "_NCTB" & (i + 1).ToString & ".DESC")
                        Exit For
                    End If

                    InputNumArray(i) = InputNumArray(i) & InputEV(0)
                    strBody1 += InputNumArray(i) & "<br>" & vbCrLf

                Next

                PMDll.WriteMsgFile(MsgFileName, "SendTimelyMsg function completed email body setting 4 safe contribt")
            Else

                ' Same table built from the DCTB description tags.
                For i = 0 To If(Units(UNum).Mdls(MNum).NumInputs < 5, Units(UNum).Mdls(MNum).NumInputs - 1, 4)
                    InputNumArray(i) = " " & (i + 1).ToString & "> "

                    InputEV = Nothing
                    InputEV = EFC21Dll.DbCommOcxFC7.GetData(Units(UNum).NameUnit & "\" & Units(UNum).Mdls(MNum).MdlName & "_DCTB" & (i + 1).ToString & ".DESC")

                    If InputEV Is Nothing Then
                        PMDll.WriteMsgFile(MsgFileName, "Error: SendTimelyMsg function read tag failed. " & Units(UNum).NameUnit & "\" & Units(UNum).Mdls(MNum).MdlName & "_DCTB" & (i + 1).ToString & ".DESC")
                        Exit For
                    End If

                    InputNumArray(i) = InputNumArray(i) & InputEV(0)
                    strBody1 += InputNumArray(i) & "<br>" & vbCrLf

                Next

                PMDll.WriteMsgFile(MsgFileName, "SendTimelyMsg function completed email body setting 4 ss contribt")
            End If

            strBody1 += "---------------------------------------------------<br>" & vbCrLf

            ' The footer link points at the licence host on port 8099, followed by the unit's
            ' signature.
            strBody1 += "详情请查询" & vbCrLf & "<a href=""http://" & CustomerInfo.LicenseIP & ":8099"">" & vbCrLf & CustomerInfo.CompanyName & vbCrLf & "模式化监控系统" & vbCrLf & "</a></p><p style=""font-size:12px"">" & vbCrLf & Units(UNum).WBmail.EmailSignature & "</p></body></html>"

            email.Body = strBody1
            PMDll.WriteMsgFile(MsgFileName, "SendTimelyMsg function completed email setting")
            PMDll.WriteMsgFile(MsgFileName, "SendTimelyMsg function body: " & email.Body)

            PMDll.WriteMsgFile(MsgFileName, "Email setup5: sending email ...")
            ' Send blocks until the server answers; any SMTP error goes to the Catch and the
            ' function returns False.
            smtp.Send(email)

            PMDll.WriteMsgFile(MsgFileName, "Email sent out! ")
            smtp.Dispose()
            email.Dispose()

            SendTimelyMsg = True

        Catch ex As Exception
            ' Logs the full exception and the model name so a failed send can be traced.
            PMDll.WriteMsgFile(MsgFileName, "Email sent failed. Exception: " & ex.ToString())
            PMDll.WriteMsgFile(MsgFileName, "Error: Sending timely msg function failed! " & Units(UNum).Mdls(MNum).MdlName)
            SendTimelyMsg = False

        End Try

    End Function

    ''' <summary>
    ''' Decides which module, if any, gets an alarm email on this call and sends it. Per-module
    ''' MsgLevel and Counter4Recovery persist between calls and suppress repeats of the same or a
    ''' lower level until RecoveryTime quiet calls have passed.
    ''' </summary>
    Sub CheckTimelyMsg()

        ' Any runtime error logs one line and ends the Sub, skipping the remaining units and
        ' modules.
        On Error GoTo ErrorHandler

        Dim InputEV As Object
        Dim MsgLevel As Integer = 0
        Dim i, j As Integer
        Dim sMax As Double
        Dim sMaxSS As Double
        Dim InputEVSS As Object

        For i = 0 To NumUnits - 1

            For j = 0 To Units(i).NumMdls - 1

                InputEV = Nothing
                ' Reads the 30 samples between 37 and 7 minutes ago.
                InputEV = EFC21Dll.DbCommOcxFC7.GetHisData(Now().AddMinutes(-37), Now().AddMinutes(-7), 30, Units(i).Mdls(j).SourceSafeStsTag)

                If InputEV Is Nothing Then
                    PMDll.WriteMsgFile(MsgFileName, "Error: Check TimelyMsg function read tag failed: SourceSafeStsTag: " & Now().AddMinutes(-37) & "/" & Now().AddMinutes(-7) & "/" & Units(i).Mdls(j).SourceSafeStsTag)
                    ' Exit For abandons the remaining modules of this unit only; the next unit is
                    ' still checked.
                    Exit For
                End If

                ' Values above 2 become -1 so only 0, 1 and 2 can win the maximum.
                For element As Integer = 0 To UBound(InputEV)
                    InputEV(element) = If(InputEV(element) > 2, -1, InputEV(element))
                Next

                sMax = MaxMin(InputEV, 30, "Max")

                ' Safe status takes precedence: 1 maps to level 3 and 2 to level 4, and SS status
                ' is consulted only when the Safe maximum is 0.
                Select Case CInt(sMax)
                    Case 1
                        MsgLevel = 3
                    Case 2
                        MsgLevel = 4

                    Case 0

                        InputEVSS = Nothing
                        ' SS status maps 1 to level 1 and 2 to level 2; anything else gives 0.
                        InputEVSS = EFC21Dll.DbCommOcxFC7.GetHisData(Now().AddMinutes(-37), Now().AddMinutes(-7), 30, Units(i).Mdls(j).SourceSSstsTag)

                        If InputEVSS Is Nothing Then
                            PMDll.WriteMsgFile(MsgFileName, "Error: Check TimelyMsg function read tag failed: SourceSSstsTag: " & Now().AddMinutes(-37) & "/" & Now().AddMinutes(-7) & "/" & Units(i).Mdls(j).SourceSSstsTag)
                        Else

                            For element As Integer = 0 To UBound(InputEVSS)
                                InputEVSS(element) = If(InputEVSS(element) > 2, -1, InputEVSS(element))
                            Next

                            sMaxSS = MaxMin(InputEVSS, 30, "Max")

                            Select Case CInt(sMaxSS)
                                Case 1
                                    MsgLevel = 1
                                Case 2
                                    MsgLevel = 2

                                Case Else
                                    MsgLevel = 0
                            End Select
                        End If

                    Case Else

                        MsgLevel = 0
                End Select

                ' Recovery logic with RecoveryTime 3: after a level 3 send the counter is 0;
                ' another level 3 is suppressed, a level 4 escalates, and three quiet calls take
                ' the counter to 3 so any level is allowed again.
                If Units(i).Mdls(j).Counter4Recovery < RecoveryTime Then

                    If MsgLevel = 0 Then
                        Units(i).Mdls(j).Counter4Recovery += 1
                    Else
                        ' Any nonzero level restarts the quiet count, even when the email is then
                        ' suppressed.
                        Units(i).Mdls(j).Counter4Recovery = 0

                        If MsgLevel <= Units(i).Mdls(j).MsgLevel Then
                            MsgLevel = 0
                        Else
                            ' Escalation stores the new level before the enable flags are checked,
                            ' so a disabled level still raises the bar.
                            Units(i).Mdls(j).Counter4Recovery = RecoveryTime  'I doubt whether it's necessary 4 resetting it here.
                            Units(i).Mdls(j).MsgLevel = MsgLevel
                        End If

                    End If

                Else
                    ' Once recovered, the stored level follows the current level, including 0.
                    Units(i).Mdls(j).Counter4Recovery = RecoveryTime
                    Units(i).Mdls(j).MsgLevel = MsgLevel
                End If

                ' Each level is sent only if its own flag is "Y"; otherwise it is dropped to 0 for
                ' this call.
                Select Case MsgLevel
                    Case 1

                        MsgLevel = IIf((Units(i).Mdls(j).EnableSSpreAltEmail = "Y"), MsgLevel, 0)  'ModelEnableSSpreAltEmail
                    Case 2

                        MsgLevel = IIf((Units(i).Mdls(j).EnableSSalmEmail = "Y"), MsgLevel, 0)  'ModelEnableSSalmEmail
                    Case 3

                        MsgLevel = IIf((Units(i).Mdls(j).EnablePreAltEmail = "Y"), MsgLevel, 0)  'ModelEnablePreAltEmail
                    Case 4

                        MsgLevel = IIf((Units(i).Mdls(j).EnableAlmEmail = "Y"), MsgLevel, 0)  'ModelEnableAlmEmail
                End Select

                ' At most one email per call: the first module with a positive level ends the Sub
                ' whether or not the send works, so later modules wait for the next call.
                If MsgLevel > 0 Then
                    If SendTimelyMsg(i, j, MsgLevel) Then

                        ' A successful send restarts the recovery count and records the level just
                        ' emailed.
                        Units(i).Mdls(j).Counter4Recovery = 0
                        Units(i).Mdls(j).MsgLevel = MsgLevel
                        PMDll.WriteMsgFile(MsgFileName, "The msg is sent out. Msg Level is " & Units(i).NameUnit & " / " & Units(i).Mdls(j).MdlName & " / " & MsgLevel)
                    Else
                        ' A failed send leaves the stored state untouched, so the next call
                        ' evaluates this module again.
                        PMDll.WriteMsgFile(MsgFileName, "Error: Sending msg failed. " & Units(i).NameUnit & " / " & Units(i).Mdls(j).MdlName & " / " & MsgLevel)
                    End If
                    Exit Sub
                End If

            Next

        Next

        Exit Sub

ErrorHandler:
        PMDll.WriteMsgFile(MsgFileName, "Error: Check instant msg failed! ")

    End Sub


End Module
