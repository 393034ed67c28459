' Loads the pattern configuration text file into the module-level Units array and related globals,
' returning True only when the whole file has been parsed. The file is read as UTF-8 and split on
' CRLF, and each setting is found by its fixed line position. Six header lines and an optional
' debug line come first, followed by one block per unit whose length depends on that unit's model
' count; MsgLineMapLocCount carries the running offset from one unit to the next. For each unit
' the code builds tag strings from the unit and model names, sums weighted proportions per
' position and per unit, and fills the group, shift, mail and report settings. A reload is skipped
' while the file's write time equals CfgFileDate, and that date is stored only after
' init_global_statistic has run, so a failed or aborted load is retried on the next call.
Imports System.Math
Imports System.Data.SqlClient
Imports EncryptTopClass
Imports System.Net.Mail
Imports System.Net.Mime
Imports System.DBNull
Imports System.IO.File
Imports System.IO


Partial Module PMPtnRateFuncs

    ''' <summary>
    ''' Returns False in three cases: the file is unchanged since the last successful load, a unit
    ''' has zero or negative shifts per day, or any runtime error occurs. Callers cannot tell these
    ''' cases apart from the return value alone.
    ''' </summary>
    Public Function ReadCfg() As Boolean
        ' Any exception jumps to Lerr. This covers a missing line index, a short Split result and
        ' a failed string-to-number or date conversion. CfgFileDate is left as it was in that
        ' case.
        On Error GoTo Lerr
        ' MsgLineMap is the index of the first unit's first line: 8 or 9 depending on the layout.
        ' MsgLineMapLocCount adds up the lines used by the units already read.
        Dim MsgLineMap, MsgLineMapLocCount As Integer
        Dim UnitNo, MdlNo, GrpNo, i As Integer
        ' Holds each unit's block length at index UnitNo + 1. Index 0 stays 0.
        Dim MsgLineMap4Unit() As Integer
        Dim expertVer As String

        Dim FileInfo As System.IO.FileInfo
        ' Set before any early exit so that every Exit Function below returns False unless the end
        ' is reached.
        ReadCfg = False
        FileInfo = My.Computer.FileSystem.GetFileInfo(CfgFileName)

        ' An equal timestamp means this file version is already loaded. Units is left untouched.
        If FileInfo.LastWriteTime = CfgFileDate Then
            Exit Function
        End If


        Dim CfgFileData As String
        Dim vLineData() As String
        Dim vElements() As String

        CfgFileData = My.Computer.FileSystem.ReadAllText(CfgFileName, System.Text.Encoding.UTF8)
        vLineData = Split(CfgFileData, vbCrLf)

        '' file ver 5.5 add line expertSys version
        ''    expertVer is none : v5.5
        ''    expertVer is letter : v5.6.5 and again

        vElements = Split(vLineData(0), "=")
        ' Every "key=value" line is read as element 1 of the Split on "=", which is the text
        ' between the first and second "=". A line with no "=" raises.
        expertVer = vElements(1)

        vElements = Split(vLineData(1), "=")
        RemoteSvrIP = vElements(1)
        vElements = Split(vLineData(2), "=")
        RemoteSvrPort = vElements(1)
        vElements = Split(vLineData(3), "=")
        LocalIP = vElements(1)
        vElements = Split(vLineData(4), "=")
        LocalPort = vElements(1)
        vElements = Split(vLineData(5), "=")
        ' NumUnits is converted implicitly from text. A non-numeric value raises and goes to Lerr.
        NumUnits = vElements(1)
        PMDll.WriteMsgFile(MsgFileName, "Total number of units:  " & NumUnits)

        If vLineData(6) = "" Then
            debugShowMsg = "N"
            MsgLineMap = 8
            PMDll.WriteMsgFile(MsgFileName, "Expert Version is ver. 5.5 and below" & vbCrLf & "debug show flag = " & debugShowMsg)
        Else
            vElements = Split(vLineData(6), "=")
            debugShowMsg = vElements(1)
            MsgLineMap = 9
            PMDll.WriteMsgFile(MsgFileName, "Expert Version is ver. 5.6 and above" & vbCrLf & "debug show flag = " & debugShowMsg)
        End If

        'Array Setting
        ReDim Units(NumUnits + 1)
        ' Both arrays have NumUnits + 2 slots, but only indexes 0 to NumUnits - 1 are filled by
        ' the unit loop.
        ReDim MsgLineMap4Unit(NumUnits + 1)
        MsgLineMap4Unit(0) = 0

        MsgLineMapLocCount = 0
        NumApps = 0

        PMDll.WriteMsgFile(MsgFileName, "Troubleshooting 1 ...")

        ' Each unit block is read relative to base = MsgLineMap + MsgLineMapLocCount. Line +0
        ' holds the name, +1 the positions, +2 the model count, then one line per model, then
        ' +3+NumMdls groups, +4 shifts per day, +5 shift start and periods, +6 shift table, and +7
        ' to +14 the mail settings.
        For UnitNo = 0 To NumUnits - 1
            Dim vDisplayName() As String
            Dim vElements2() As String
            PMDll.WriteMsgFile(MsgFileName, "Troubleshooting 2 ... unit no. " & UnitNo + 1)

            vElements = Split(vLineData(MsgLineMap + MsgLineMapLocCount), "=")
            ' The value is "name[,display name]". Without a comma, the display name falls back to
            ' the unit name.
            vDisplayName = Split(vElements(1), ",")
            Units(UnitNo).NameUnit = vDisplayName(0)
            If UBound(vDisplayName) > 0 Then
                Units(UnitNo).Rpts.UnitNameDisplay = vDisplayName(1)
            Else
                Units(UnitNo).Rpts.UnitNameDisplay = vDisplayName(0)
            End If


            vElements = Split(vLineData(MsgLineMap + 1 + MsgLineMapLocCount), "=")
            vDisplayName = Split(vElements(1), ",")
            ' The positions value is "count,name1,name2,…". If there are fewer names than the
            ' count, the index in the loop below raises.
            Units(UnitNo).NumPositions = vDisplayName(0)
            Units(UnitNo).NumPositionsTag = Units(UnitNo).NameUnit & "\SCORE_STS.LO"
            ReDim Units(UnitNo).NamePosition(Units(UnitNo).NumPositions + 1)
            For i = 0 To Units(UnitNo).NumPositions - 1
                Units(UnitNo).NamePosition(i) = vDisplayName(i + 1)
            Next


            vElements = Split(vLineData(MsgLineMap + 2 + MsgLineMapLocCount), "=")
            Units(UnitNo).NumMdls = vElements(1)

            ReDim Units(UnitNo).Mdls(Units(UnitNo).NumMdls + 1)
            For MdlNo = 0 To Units(UnitNo).NumMdls - 1
                Dim vData() As String
                Dim vData2() As String
                PMDll.WriteMsgFile(MsgFileName, "Troubleshooting 3 ... unit no. " & UnitNo + 1 & " Mdl no. " & MdlNo + 1)
                ' Model lines follow the model-count line, one per model. Field 0 is split on "_",
                ' and the model name is the part between the first and second underscore; without
                ' an underscore, index 1 raises.
                vElements = Split(vLineData(MdlNo + MsgLineMap + 3 + MsgLineMapLocCount), "=")
                vData = Split(vElements(1), ",")
                vData2 = Split(vData(0), "_")
                Units(UnitNo).Mdls(MdlNo).MdlName = vData2(1)

                ' PositionNo is 1-based. The weight loop later indexes the per-position arrays
                ' with PositionNo - 1.
                Units(UnitNo).Mdls(MdlNo).PositionNo = vData(1)
                Units(UnitNo).Mdls(MdlNo).PositionNoTag = Units(UnitNo).NameUnit & "\" & _
                                                            Units(UnitNo).Mdls(MdlNo).MdlName & _
                                                            "_X1.H4"
                Units(UnitNo).Mdls(MdlNo).Proportion4Safe = vData(2)
                Units(UnitNo).Mdls(MdlNo).Proportion4SafeTag = Units(UnitNo).NameUnit & "\" & _
                                                                Units(UnitNo).Mdls(MdlNo).MdlName & _
                                                                "_X1.L4"
                Units(UnitNo).Mdls(MdlNo).Proportion4SS = vData(3)
                Units(UnitNo).Mdls(MdlNo).Proportion4SSTag = Units(UnitNo).NameUnit & "\" & _
                                                                Units(UnitNo).Mdls(MdlNo).MdlName & _
                                                                "_X1.L3"
                Units(UnitNo).Mdls(MdlNo).Proportion4Opt = vData(4)
                Units(UnitNo).Mdls(MdlNo).Proportion4OptTag = Units(UnitNo).NameUnit & "\" & _
                                                                Units(UnitNo).Mdls(MdlNo).MdlName & _
                                                                "_X1.H5"

                ' Proportion scales the three category proportions in the weight sums below. Each
                ' product is divided by 100.
                Units(UnitNo).Mdls(MdlNo).Proportion = vData(5)
                Units(UnitNo).Mdls(MdlNo).ProportionTag = Units(UnitNo).NameUnit & "\" & _
                                                                Units(UnitNo).Mdls(MdlNo).MdlName & _
                                                                "_X1.L5"

                Units(UnitNo).Mdls(MdlNo).Name4Rpt = vData(6)

                ' More than seven fields selects the extended layout. That layout must then supply
                ' all 27 fields (indexes 0 to 26), or a missing index raises.
                If UBound(vData) > 6 Then
                    PMDll.WriteMsgFile(MsgFileName, "Troubleshooting 3 ... v5.5 above. New number of " & UBound(vData))
                    Units(UnitNo).Mdls(MdlNo).EnableAlmEmail = vData(7)
                    Units(UnitNo).Mdls(MdlNo).EnablePreAltEmail = vData(8)
                    PMDll.WriteMsgFile(MsgFileName, "Troubleshooting 3 ... v5.5 above. step 1. " & vData(7))
                    Units(UnitNo).Mdls(MdlNo).EnableSSalmEmail = vData(9)
                    Units(UnitNo).Mdls(MdlNo).EnableSSpreAltEmail = vData(10)
                    PMDll.WriteMsgFile(MsgFileName, "Troubleshooting 3 ... v5.5 above. step 2. " & vData(9))
                    Units(UnitNo).Mdls(MdlNo).newPara4 = vData(11)
                    Units(UnitNo).Mdls(MdlNo).newPara5 = vData(12)
                    Units(UnitNo).Mdls(MdlNo).newPara6 = vData(13)
                    Units(UnitNo).Mdls(MdlNo).newPara7 = vData(14)
                    Units(UnitNo).Mdls(MdlNo).newPara8 = vData(15)
                    Units(UnitNo).Mdls(MdlNo).newPara9 = vData(16)
                    Units(UnitNo).Mdls(MdlNo).newPara10 = vData(17)
                    Units(UnitNo).Mdls(MdlNo).newPara11 = vData(18)
                    Units(UnitNo).Mdls(MdlNo).newPara12 = vData(19)
                    Units(UnitNo).Mdls(MdlNo).newPara13 = vData(20)
                    Units(UnitNo).Mdls(MdlNo).newPara14 = vData(21)
                    Units(UnitNo).Mdls(MdlNo).newPara15 = vData(22)
                    Units(UnitNo).Mdls(MdlNo).newPara16 = vData(23)
                    Units(UnitNo).Mdls(MdlNo).newPara17 = vData(24)
                    Units(UnitNo).Mdls(MdlNo).newPara18 = vData(25)
                    Units(UnitNo).Mdls(MdlNo).newPara19 = vData(26)
                Else
                    PMDll.WriteMsgFile(MsgFileName, "Troubleshooting 3 ... v5.4 below")
                    Units(UnitNo).Mdls(MdlNo).EnableAlmEmail = "N"
                    Units(UnitNo).Mdls(MdlNo).EnablePreAltEmail = "N"
                    Units(UnitNo).Mdls(MdlNo).EnableSSalmEmail = "N"
                    Units(UnitNo).Mdls(MdlNo).EnableSSpreAltEmail = "N"
                End If

                PMDll.WriteMsgFile(MsgFileName, "Troubleshooting 3 ... continue")
                ' This is the exact complement of the test above, so the spare parameters get
                ' defaults only for short model lines.
                If UBound(vData) <= 6 Then
                    Units(UnitNo).Mdls(MdlNo).newPara4 = "Spare Parameter"
                    Units(UnitNo).Mdls(MdlNo).newPara5 = "Spare Parameter"
                    Units(UnitNo).Mdls(MdlNo).newPara6 = "Spare Parameter"
                    Units(UnitNo).Mdls(MdlNo).newPara7 = "Spare Parameter"
                    Units(UnitNo).Mdls(MdlNo).newPara8 = "Spare Parameter"
                    Units(UnitNo).Mdls(MdlNo).newPara9 = "Spare Parameter"
                    Units(UnitNo).Mdls(MdlNo).newPara10 = "Spare Parameter"
                    Units(UnitNo).Mdls(MdlNo).newPara11 = "Spare Parameter"
                    Units(UnitNo).Mdls(MdlNo).newPara12 = "Spare Parameter"
                    Units(UnitNo).Mdls(MdlNo).newPara13 = "Spare Parameter"
                    Units(UnitNo).Mdls(MdlNo).newPara14 = "Spare Parameter"
                    Units(UnitNo).Mdls(MdlNo).newPara15 = "Spare Parameter"
                    Units(UnitNo).Mdls(MdlNo).newPara16 = "Spare Parameter"
                    Units(UnitNo).Mdls(MdlNo).newPara17 = "Spare Parameter"
                    Units(UnitNo).Mdls(MdlNo).newPara18 = "Spare Parameter"
                    Units(UnitNo).Mdls(MdlNo).newPara19 = "Spare Parameter"
                End If

                ' All model tags share the form "<unit>\<model>_<block>.<field>". For example,
                ' unit U1 with model name M2 gives "U1\M2_ALMIND.L5" here.
                Units(UnitNo).Mdls(MdlNo).ScoreSafeTag = Units(UnitNo).NameUnit & "\" & _
                                                            Units(UnitNo).Mdls(MdlNo).MdlName & _
                                                            "_ALMIND.L5"
                Units(UnitNo).Mdls(MdlNo).SourceSafeTag = Units(UnitNo).NameUnit & "\" & _
                                                            Units(UnitNo).Mdls(MdlNo).MdlName & _
                                                            "_ALMIND.H5"
                Units(UnitNo).Mdls(MdlNo).SourceSafeStsTag = Units(UnitNo).NameUnit & "\" & _
                                                            Units(UnitNo).Mdls(MdlNo).MdlName & _
                                                            "_STATUS.L4"
                Units(UnitNo).Mdls(MdlNo).SafeAlarmLimitTag = Units(UnitNo).NameUnit & "\" & _
                                                            Units(UnitNo).Mdls(MdlNo).MdlName & _
                                                            "_PC1.L5"
                Units(UnitNo).Mdls(MdlNo).SafeAlertLimitTag = Units(UnitNo).NameUnit & "\" & _
                                                            Units(UnitNo).Mdls(MdlNo).MdlName & _
                                                            "_PC1.L4"
                Units(UnitNo).Mdls(MdlNo).ScoreSSTag = Units(UnitNo).NameUnit & "\" & _
                                                            Units(UnitNo).Mdls(MdlNo).MdlName & _
                                                            "_ALMIND.L4"
                Units(UnitNo).Mdls(MdlNo).SourceSSTag = Units(UnitNo).NameUnit & "\" & _
                                                            Units(UnitNo).Mdls(MdlNo).MdlName & _
                                                            "_ALMIND.H4"
                Units(UnitNo).Mdls(MdlNo).SourceSSstsTag = Units(UnitNo).NameUnit & "\" & _
                                                            Units(UnitNo).Mdls(MdlNo).MdlName & _
                                                            "_STATUS.L3"
                Units(UnitNo).Mdls(MdlNo).SsAlarmLimitTag = Units(UnitNo).NameUnit & "\" & _
                                                            Units(UnitNo).Mdls(MdlNo).MdlName & _
                                                            "_PC1.L3"
                Units(UnitNo).Mdls(MdlNo).SsAlertLimitTag = Units(UnitNo).NameUnit & "\" & _
                                                            Units(UnitNo).Mdls(MdlNo).MdlName & _
                                                            "_PC1.H5"
                Units(UnitNo).Mdls(MdlNo).ScoreOptTag = Units(UnitNo).NameUnit & "\" & _
                                                            Units(UnitNo).Mdls(MdlNo).MdlName & _
                                                            "_ALMIND.L3"
                Units(UnitNo).Mdls(MdlNo).SourceOptTag = Units(UnitNo).NameUnit & "\" & _
                                                            Units(UnitNo).Mdls(MdlNo).MdlName & _
                                                            "_ALMIND.H3"
                Units(UnitNo).Mdls(MdlNo).MdlStsTag = Units(UnitNo).NameUnit & "\" & _
                                                            Units(UnitNo).Mdls(MdlNo).MdlName & _
                                                            "_STATUS.PV"
                ' Recovery counters and message levels are reset on every successful reparse, not
                ' only on the first load.
                Units(UnitNo).Mdls(MdlNo).Counter4Recovery = RecoveryTime
                Units(UnitNo).Mdls(MdlNo).MsgLevel = 0
            Next

            PMDll.WriteMsgFile(MsgFileName, "Troubleshooting 4 ... Weight check. unit no. " & UnitNo + 1)
            ' The per-position sum arrays are sized NumPositions + 2 and cleared before models add
            ' into them.
            ReDim Units(UnitNo).WTsumProp4Pos(Units(UnitNo).NumPositions + 1)
            ReDim Units(UnitNo).WTsumProp4PosSafe(Units(UnitNo).NumPositions + 1)
            ReDim Units(UnitNo).WTsumProp4PosSS(Units(UnitNo).NumPositions + 1)
            ReDim Units(UnitNo).WTsumProp4PosOPT(Units(UnitNo).NumPositions + 1)
            For MdlNo = 0 To Units(UnitNo).NumPositions - 1
                Units(UnitNo).WTsumProp4Pos(MdlNo) = 0
                Units(UnitNo).WTsumProp4PosSafe(MdlNo) = 0
                Units(UnitNo).WTsumProp4PosSS(MdlNo) = 0
                Units(UnitNo).WTsumProp4PosOPT(MdlNo) = 0
            Next

            ' The unit sums must start at zero because the line that totals them afterwards adds
            ' onto WTsumProp4Unit.
            Units(UnitNo).WTsumProp4Unit = 0
            Units(UnitNo).WTsumProp4UnitSafe = 0
            Units(UnitNo).WTsumProp4UnitSS = 0
            Units(UnitNo).WTsumProp4UnitOPT = 0

            For MdlNo = 0 To Units(UnitNo).NumMdls - 1
                ' Each model adds its category proportion times Proportion / 100 to its own
                ' position. For example, Proportion4Safe 50 with Proportion 40 adds 20. A
                ' PositionNo of 0 raises.
                Units(UnitNo).WTsumProp4PosSafe(Units(UnitNo).Mdls(MdlNo).PositionNo - 1) += _
                    Units(UnitNo).Mdls(MdlNo).Proportion4Safe * Units(UnitNo).Mdls(MdlNo).Proportion / 100
                Units(UnitNo).WTsumProp4PosSS(Units(UnitNo).Mdls(MdlNo).PositionNo - 1) += _
                    Units(UnitNo).Mdls(MdlNo).Proportion4SS * Units(UnitNo).Mdls(MdlNo).Proportion / 100
                Units(UnitNo).WTsumProp4PosOPT(Units(UnitNo).Mdls(MdlNo).PositionNo - 1) += _
                    Units(UnitNo).Mdls(MdlNo).Proportion4Opt * Units(UnitNo).Mdls(MdlNo).Proportion / 100

                ' A model whose three category proportions sum to under 0.001 in absolute value is
                ' flagged as not contributing to position calculation.
                If Abs(Units(UnitNo).Mdls(MdlNo).Proportion4Safe + Units(UnitNo).Mdls(MdlNo).Proportion4SS + _
                    Units(UnitNo).Mdls(MdlNo).Proportion4Opt) < 0.001 Then
                    Units(UnitNo).Mdls(MdlNo).PositionCalcFL = False
                Else
                    Units(UnitNo).Mdls(MdlNo).PositionCalcFL = True
                End If

                ' For the unit sums, a flagged model counts as 100 in every category. With
                ' Proportion 40 it adds 40 to each of Safe, SS and OPT, while its position sums
                ' above get only zeros.
                Units(UnitNo).WTsumProp4UnitSafe += _
                    IIf(Not Units(UnitNo).Mdls(MdlNo).PositionCalcFL, 100, _
                            Units(UnitNo).Mdls(MdlNo).Proportion4Safe) * Units(UnitNo).Mdls(MdlNo).Proportion / 100

                Units(UnitNo).WTsumProp4UnitSS += _
                    IIf(Not Units(UnitNo).Mdls(MdlNo).PositionCalcFL, 100, _
                            Units(UnitNo).Mdls(MdlNo).Proportion4SS) * Units(UnitNo).Mdls(MdlNo).Proportion / 100
                Units(UnitNo).WTsumProp4UnitOPT += _
                    IIf(Not Units(UnitNo).Mdls(MdlNo).PositionCalcFL, 100, _
                            Units(UnitNo).Mdls(MdlNo).Proportion4Opt) * Units(UnitNo).Mdls(MdlNo).Proportion / 100
            Next
            ' This equals the sum of the three category totals. For example, 30 + 25 + 45 gives
            ' 100.
            Units(UnitNo).WTsumProp4Unit = Units(UnitNo).WTsumProp4Unit + _
                Units(UnitNo).WTsumProp4UnitSafe + Units(UnitNo).WTsumProp4UnitSS + _
                Units(UnitNo).WTsumProp4UnitOPT

            PMDll.WriteMsgFile(MsgFileName, "Unit wt sum/Safe/SS/OPT=  " & UnitNo + 1 & " : " & _
                               Units(UnitNo).WTsumProp4Unit & " / " & Units(UnitNo).WTsumProp4UnitSafe & _
                               " / " & Units(UnitNo).WTsumProp4UnitSS & " / " & Units(UnitNo).WTsumProp4UnitOPT)


            For MdlNo = 0 To Units(UnitNo).NumPositions - 1
                ' MdlNo is reused here as a position index. Each position total is the sum of its
                ' three category sums.
                Units(UnitNo).WTsumProp4Pos(MdlNo) = Units(UnitNo).WTsumProp4PosSafe(MdlNo) + _
                    Units(UnitNo).WTsumProp4PosSS(MdlNo) + Units(UnitNo).WTsumProp4PosOPT(MdlNo)
                PMDll.WriteMsgFile(MsgFileName, "Position : propSafe/SS/OPT=  " & MdlNo + 1 & " : " & _
                                   Units(UnitNo).WTsumProp4PosSafe(MdlNo) & " / " & Units(UnitNo).WTsumProp4PosSS(MdlNo) & _
                                   " / " & Units(UnitNo).WTsumProp4PosOPT(MdlNo))
            Next

            PMDll.WriteMsgFile(MsgFileName, "Troubleshooting 5 ... Grp check. unit no. " & UnitNo + 1)

            ' The group line carries two "=" signs: element 1 is the group count, and element 2 is
            ' the comma-separated list of group names.
            vElements = Split(vLineData(MsgLineMap + 3 + Units(UnitNo).NumMdls + MsgLineMapLocCount), "=")
            Units(UnitNo).NumGrps = vElements(1)
            Units(UnitNo).NumGrpsTag = Units(UnitNo).NameUnit & "\SCORE_STS.L3"

            ' Group names are held at 0-based indexes. The shift table below looks them up with
            ' its 1-based entries minus one.
            ReDim Units(UnitNo).ShiftGrpNameMap(Units(UnitNo).NumGrps + 1)
            vDisplayName = Split(vElements(2), ",")
            For i = 0 To Units(UnitNo).NumGrps - 1
                Units(UnitNo).ShiftGrpNameMap(i) = vDisplayName(i)
            Next
            ' Grps gets NumGrps + 2 slots. Slots 0 to NumGrps-1 are the configured groups, and
            ' slot NumGrps holds the SCORE_RT tags set below.
            ReDim Units(UnitNo).Grps(Units(UnitNo).NumGrps + 1)

            For GrpNo = 0 To Units(UnitNo).NumGrps - 1
                ' Nine slots (0 to 8) are allocated, and the tag names below fill slots 0 to 6.
                ReDim Units(UnitNo).Grps(GrpNo).ScorePosition(6 + 3 - 1)
                ReDim Units(UnitNo).Grps(GrpNo).ScorePositionTag(6 + 3 - 1)
                ' Group tags use a 1-based number in the tag name, so group index 0 maps to
                ' "<unit>\SCORE1.PV".
                Units(UnitNo).Grps(GrpNo).ScoreTag = Units(UnitNo).NameUnit & "\SCORE" & GrpNo + 1 & ".PV"

                Units(UnitNo).Grps(GrpNo).ScoreSafeTag = Units(UnitNo).NameUnit & "\SCORE" & GrpNo + 1 & ".L5"
                Units(UnitNo).Grps(GrpNo).ScoreSSTag = Units(UnitNo).NameUnit & "\SCORE" & GrpNo + 1 & ".L4"
                Units(UnitNo).Grps(GrpNo).ScoreOptTag = Units(UnitNo).NameUnit & "\SCORE" & GrpNo + 1 & ".L3"

                Units(UnitNo).Grps(GrpNo).ScorePositionTag(0) = Units(UnitNo).NameUnit & "\SCORE" & GrpNo + 1 & ".H5"
                Units(UnitNo).Grps(GrpNo).ScorePositionTag(1) = Units(UnitNo).NameUnit & "\SCORE" & GrpNo + 1 & ".H4"
                Units(UnitNo).Grps(GrpNo).ScorePositionTag(2) = Units(UnitNo).NameUnit & "\SCORE" & GrpNo + 1 & ".H3"

                Units(UnitNo).Grps(GrpNo).ScorePositionTag(3) = Units(UnitNo).NameUnit & "\SCORE" & GrpNo + 1 & ".HH"
                Units(UnitNo).Grps(GrpNo).ScorePositionTag(4) = Units(UnitNo).NameUnit & "\SCORE" & GrpNo + 1 & ".HI"

                Units(UnitNo).Grps(GrpNo).ScorePositionTag(5) = Units(UnitNo).NameUnit & "\SCORE" & GrpNo + 1 & ".LL"
                Units(UnitNo).Grps(GrpNo).ScorePositionTag(6) = Units(UnitNo).NameUnit & "\SCORE" & GrpNo + 1 & ".LO"
                Units(UnitNo).Grps(GrpNo).ShiftDateTag = Units(UnitNo).NameUnit & "\SCORE" & GrpNo + 1 & ".DESC"

            Next

            'Map Setting
            'When no grp is meet, relative score tag shall be "CURRENT"

            ReDim Units(UnitNo).Grps(Units(UnitNo).NumGrps).ScorePosition(6 + 3 - 1)
            ' The extra slot at index NumGrps is what the existing note about the "CURRENT" tag
            ' describes. It is filled for every unit, even when NumGrps is 0.
            ReDim Units(UnitNo).Grps(Units(UnitNo).NumGrps).ScorePositionTag(6 + 3 - 1)
            Units(UnitNo).Grps(Units(UnitNo).NumGrps).ScoreTag = Units(UnitNo).NameUnit & "\SCORE_RT.PV"

            Units(UnitNo).Grps(Units(UnitNo).NumGrps).ScoreSafeTag = Units(UnitNo).NameUnit & "\SCORE_RT.L5"
            Units(UnitNo).Grps(Units(UnitNo).NumGrps).ScoreSSTag = Units(UnitNo).NameUnit & "\SCORE_RT.L4"
            Units(UnitNo).Grps(Units(UnitNo).NumGrps).ScoreOptTag = Units(UnitNo).NameUnit & "\SCORE_RT.L3"

            Units(UnitNo).Grps(Units(UnitNo).NumGrps).ScorePositionTag(0) = Units(UnitNo).NameUnit & "\SCORE_RT.H5"
            Units(UnitNo).Grps(Units(UnitNo).NumGrps).ScorePositionTag(1) = Units(UnitNo).NameUnit & "\SCORE_RT.H4"
            Units(UnitNo).Grps(Units(UnitNo).NumGrps).ScorePositionTag(2) = Units(UnitNo).NameUnit & "\SCORE_RT.H3"

            Units(UnitNo).Grps(Units(UnitNo).NumGrps).ScorePositionTag(3) = Units(UnitNo).NameUnit & "\SCORE_RT.HH"
            Units(UnitNo).Grps(Units(UnitNo).NumGrps).ScorePositionTag(4) = Units(UnitNo).NameUnit & "\SCORE_RT.HI"

            Units(UnitNo).Grps(Units(UnitNo).NumGrps).ScorePositionTag(5) = Units(UnitNo).NameUnit & "\SCORE_RT.LL"
            Units(UnitNo).Grps(Units(UnitNo).NumGrps).ScorePositionTag(6) = Units(UnitNo).NameUnit & "\SCORE_RT.LO"
            Units(UnitNo).Grps(Units(UnitNo).NumGrps).ShiftDateTag = Units(UnitNo).NameUnit & "\SCORE_RT.DESC"

            PMDll.WriteMsgFile(MsgFileName, "Troubleshooting 6 ... Shift setting check. unit no. " & UnitNo + 1)
            vElements = Split(vLineData(MsgLineMap + 4 + Units(UnitNo).NumMdls + MsgLineMapLocCount), "=")

            ' A zero or negative shift count ends the load with False. Units has already been
            ' re-dimensioned and earlier units refilled by then, and CfgFileDate is not updated.
            If CInt(vElements(1)) <= 0 Then
                PMDll.WriteMsgFile(MsgFileName, "Error: Number of shifts in one day must Not be Zero. " & Units(UnitNo).NameUnit)

                Exit Function
            End If

            ' A positive shift count also keeps the later division of TableSize by NumShiftsPerDay
            ' valid.
            Units(UnitNo).NumShiftsPerDay = vElements(1)
            ReDim Units(UnitNo).ShiftPeriod(Units(UnitNo).NumShiftsPerDay + 1)
            Units(UnitNo).CurrentGrpCounter = 1
            Units(UnitNo).NumShiftsPerDayTag = Units(UnitNo).NameUnit & "\SCORE_STS.H5"
            ' ShiftTimes has six slots (0 to 5), which caps the start-time loop below. More than
            ' six shifts per day would index past slot 5 and raise.
            ReDim Units(UnitNo).ShiftTimes(5)
            ReDim Units(UnitNo).ShiftTimesTag(5)
            Units(UnitNo).ShiftTimesTag(0) = Units(UnitNo).NameUnit & "\SCORE_STS.H4"
            Units(UnitNo).ShiftTimesTag(1) = Units(UnitNo).NameUnit & "\SCORE_STS.H3"
            Units(UnitNo).ShiftTimesTag(2) = Units(UnitNo).NameUnit & "\SCORE_STS.HH"
            Units(UnitNo).ShiftTimesTag(3) = Units(UnitNo).NameUnit & "\SCORE_STS.HI"


            ' Element 1 is the first shift start, parsed with CDate. Elements 2 onward are the
            ' shift periods in hours, one per shift.
            vElements = Split(vLineData(MsgLineMap + 5 + Units(UnitNo).NumMdls + MsgLineMapLocCount), "=")

            For GrpNo = 0 To Units(UnitNo).NumShiftsPerDay - 1
                Units(UnitNo).ShiftPeriod(GrpNo) = vElements(2 + GrpNo)
            Next

            Units(UnitNo).FirstShiftTime = CDate(vElements(1))
            PMDll.WriteMsgFile(MsgFileName, " first shift time: " & Units(UnitNo).FirstShiftTime)
            ' The start is stored as fractional hours, so 06:30 becomes 6.5.
            Units(UnitNo).ShiftTimes(0) = Units(UnitNo).FirstShiftTime.Hour + _
                                            Units(UnitNo).FirstShiftTime.Minute / 60
            ' This fills at least three later start times from ShiftPeriod(0..2), and one for each
            ' shift of the day. Mod 24 wraps past midnight, so a start of 22 plus a period of 8
            ' gives 6.
            For GrpNo = 1 To Math.Max(3, Units(UnitNo).NumShiftsPerDay - 1)
                ' For example, with three shifts starting at 22 and periods of 8, 8 and 8, the
                ' loop runs for indexes 1 to 3 and gives 22, 6, 14 and 22.
                Units(UnitNo).ShiftTimes(GrpNo) = (Units(UnitNo).ShiftTimes(GrpNo - 1) + _
                                                    Units(UnitNo).ShiftPeriod(GrpNo - 1)) Mod 24
            Next

            ' This line is split on commas only and has no "=". Its entry count becomes TableSize,
            ' and each entry is a 1-based group number.
            vElements = Split(vLineData(MsgLineMap + 6 + Units(UnitNo).NumMdls + MsgLineMapLocCount), ",")
            Units(UnitNo).TableSize = UBound(vElements) + 1
            ReDim Units(UnitNo).ShiftTable(Units(UnitNo).TableSize + 1)
            ReDim Units(UnitNo).ShiftTableTime(Units(UnitNo).TableSize + 2)
            ReDim Units(UnitNo).ShiftTableMap(Units(UnitNo).TableSize + 1)

            For GrpNo = 0 To Units(UnitNo).TableSize - 1
                Units(UnitNo).ShiftTable(GrpNo) = vElements(GrpNo)
                ' An entry of 0, or one whose index falls past the name array, raises and ends the
                ' load at Lerr.
                Units(UnitNo).ShiftTableMap(GrpNo) = Units(UnitNo).ShiftGrpNameMap( _
                                                            Units(UnitNo).ShiftTable(GrpNo) - 1)
            Next

            ' The periods are repeated once per day in the table. For example, TableSize 6 with 2
            ' shifts and periods 12 and 12 gives ShiftTableTime 0 to 5 all equal to 12.
            For i = 0 To (Units(UnitNo).TableSize / Units(UnitNo).NumShiftsPerDay) - 1
                For GrpNo = 0 To Units(UnitNo).NumShiftsPerDay - 1
                    Units(UnitNo).ShiftTableTime(GrpNo + i * Units(UnitNo).NumShiftsPerDay) = _
                            Units(UnitNo).ShiftPeriod(GrpNo)
                Next
            Next

            Units(UnitNo).CurrentGrpNoTag = Units(UnitNo).NameUnit & "\SCORE_STS.PV"
            Units(UnitNo).LastGrpNoTag = Units(UnitNo).NameUnit & "\SCORE_STS.L5"
            Units(UnitNo).NextGrpNoTag = Units(UnitNo).NameUnit & "\SCORE_STS.L4"
            PMDll.WriteMsgFile(MsgFileName, "Troubleshooting 7 ... Email setting check. unit no. " & UnitNo + 1)
            vElements = Split(vLineData(MsgLineMap + 7 + Units(UnitNo).NumMdls + MsgLineMapLocCount), "=")
            ' This line and the next are assigned by implicit conversion from the text after "=".
            Units(UnitNo).WBmail.Encoding = vElements(1)

            vElements = Split(vLineData(MsgLineMap + 8 + Units(UnitNo).NumMdls + MsgLineMapLocCount), "=")
            Units(UnitNo).WBmail.Priority = vElements(1)

            vElements = Split(vLineData(MsgLineMap + 9 + Units(UnitNo).NumMdls + MsgLineMapLocCount), "=")
            ' Line +9 is split but its value is not used. IsBodyHtml is set to True whatever that
            ' line holds.
            Units(UnitNo).WBmail.IsBodyHtml = True

            vElements = Split(vLineData(MsgLineMap + 10 + Units(UnitNo).NumMdls + MsgLineMapLocCount), "=")
            ' Only an exact uppercase "T" enables alert mail. Anything else, including "t" or
            ' "TRUE", disables it.
            Units(UnitNo).WBmail.MailAlertSendEnable = If(vElements(1) = "T", True, False)

            '#4,0/1 first digit Score = 0(none), 1(Safe),2(SS), 3(OPT) 
            ReDim Units(UnitNo).WBmail.MailRptSendEnable(6)
            ' Six comma-separated report flags are read, each enabled only by "T". Fewer than six
            ' entries raises, and slot 6 of the seven-slot array is not set here.
            vElements = Split(vLineData(MsgLineMap + 11 + Units(UnitNo).NumMdls + MsgLineMapLocCount), "=")
            vElements2 = Split(vElements(1), ",")
            For i = 0 To 5
                Units(UnitNo).WBmail.MailRptSendEnable(i) = If(vElements2(i) = "T", True, False)
            Next


            vElements = Split(vLineData(MsgLineMap + 12 + Units(UnitNo).NumMdls + MsgLineMapLocCount), "=")

            Units(UnitNo).WBmail.ToEmail = vElements(1)
            vElements = Split(vLineData(MsgLineMap + 13 + Units(UnitNo).NumMdls + MsgLineMapLocCount), "=")

            Units(UnitNo).WBmail.CcEmail = vElements(1)

            vElements = Split(vLineData(MsgLineMap + 14 + Units(UnitNo).NumMdls + MsgLineMapLocCount), "=")

            ' Each "///" in the configured signature becomes an HTML line break. A leading break
            ' and CRLF are then added so the signature starts on its own line in the HTML body.
            Units(UnitNo).WBmail.EmailSignature = Microsoft.VisualBasic.Strings.Replace(vElements(1), "///", "<br>")
            Units(UnitNo).WBmail.EmailSignature = "<br>" & vbCrLf & Units(UnitNo).WBmail.EmailSignature


            PMDll.WriteMsgFile(MsgFileName, "Troubleshooting 8 ... Report setting check. unit no. " & UnitNo + 1)
            ReDim Units(UnitNo).WBmail.Attachment(3)
            ' The first attachment is a fixed image file in the report path, and the second is
            ' empty.
            Units(UnitNo).WBmail.Attachment(0) = CustomerInfo.HtmRptPath & "image002.png"
            Units(UnitNo).WBmail.Attachment(1) = ""

            ' The block length is 17 + NumMdls lines, while the reads above reach only base + 14 +
            ' NumMdls. With 4 models the block is 21 lines, lines base to base + 18 are read, and
            ' two lines are skipped before the next unit.
            MsgLineMap4Unit(UnitNo + 1) = 7 + Units(UnitNo).NumMdls + 2 + 8
            MsgLineMapLocCount += MsgLineMap4Unit(UnitNo + 1)
            ' NumApps counts models across all units and is reset to 0 before the unit loop.
            NumApps += Units(UnitNo).NumMdls

            ReDim Units(UnitNo).Rpts.NewRptSts(7)
            Units(UnitNo).Rpts.SamplePeriod = 2                     '60/2/2/2 min

            ' Report arrays are sized from this unit's position and model counts, so they are
            ' rebuilt whenever those counts change in the file.
            ReDim Units(UnitNo).Rpts.PositionScore(Units(UnitNo).NumPositions + 1, 15)
            ReDim Units(UnitNo).Rpts.Total(15)
            ReDim Units(UnitNo).Rpts.MdlScore(Units(UnitNo).NumMdls + 1, 4)
            Units(UnitNo).Rpts.StsTag = Units(UnitNo).NameUnit & "\REPORT_STS.PV"
            Units(UnitNo).Rpts.TypeTag = Units(UnitNo).NameUnit & "\REPORT_STS.L5"
            Units(UnitNo).Rpts.EmailRequestTag = Units(UnitNo).NameUnit & "\REPORT_STS.L4"
            Units(UnitNo).Rpts.Type6PeriodTag = Units(UnitNo).NameUnit & "\REPORT_STS.L3"
            Units(UnitNo).Rpts.RequestTag = Units(UnitNo).NameUnit & "\REPORT_STS.H5"
            Units(UnitNo).Rpts.ReadyStsTag = Units(UnitNo).NameUnit & "\REPORT_STS.H4"
            Units(UnitNo).Rpts.DescTag = Units(UnitNo).NameUnit & "\REPORT_STS.DESC"

            For MdlNo = 0 To Units(UnitNo).NumMdls - 1
                ' The input-count tag follows the same "<unit>\<model>_STATUS.<field>" pattern as
                ' the status tags set in the model loop.
                Units(UnitNo).Mdls(MdlNo).NumInputsTag = Units(UnitNo).NameUnit & "\" & _
                                                            Units(UnitNo).Mdls(MdlNo).MdlName & _
                                                            "_STATUS.HH"
            Next
        Next

        PMDll.WriteMsgFile(MsgFileName, "Total number of units and apps(model):  " & NumUnits & " / " & NumApps)
        ' This runs only after every unit has parsed. If it raises, control goes to Lerr and the
        ' new file date is not recorded.
        init_global_statistic()

        ' The timestamp is stored last, so only a fully completed load stops later calls from
        ' re-reading the same file.
        CfgFileDate = FileInfo.LastWriteTime
        ReadCfg = True
        PMDll.WriteMsgFile(MsgFileName, "Load pattern cfg file successfully: " & CfgFileName & " " & CfgFileDate)

        Exit Function
Lerr:
        ' The failure is logged and ReadCfg stays False. Units may hold a mix of newly parsed and
        ' earlier data at this point.
        PMDll.WriteMsgFile(MsgFileName, "Error: Load pattern cfg file failed.")
    End Function


End Module
