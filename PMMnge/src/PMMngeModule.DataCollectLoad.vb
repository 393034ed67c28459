' Reads a UTF-8 data-collection configuration file, splits it on CRLF and takes global scan, debug
' and web-service settings from fixed line numbers and fixed character columns. It then reads
' NumApp blocks in order. Each block names a unit and model, which are looked up among the active
' entries of Units, and fills that model's per-input arrays with scan, limit, filter and alarm
' values. The offset len must step over exactly the lines of each block, including NumOut output
' lines, or every later block is read from the wrong place. Units, ActUnit, NumUnit, NumApp and
' each model's NameMdl, NumOut and TagDesc must be set up before the call. Any exception is caught
' and only reported through Form1.ShowMsg, so values assigned before the failure stay in place.
Imports System.Math
Imports System.IO
Imports AxDBCOMMOCXLibFC7
Imports PMMnge.CmnModule
Imports unvell.ReoGrid
Imports unvell.ReoGrid.Chart
Imports unvell.ReoGrid.Data
Imports unvell.ReoGrid.Graphics
Imports unvell.ReoGrid.IO
Imports unvell.ReoGrid.Print
Imports unvell.ReoGrid.Rendering
Imports PMMnge.PMMngeModule.SortArray
Imports System.Net.Sockets
Imports System.DateTime
Imports PMMnge.PMMngeModule.Block_Str
Imports PMMnge.PMMngeModule.PMMngeTagTrdArray
Imports System.Runtime.InteropServices
Imports System.Collections.Concurrent
Imports System.Net.Sockets.TcpClient
Imports PMMnge.PMMngeModule.BlockTaskArray
Imports PMMnge.PMMngeModule.Node_Str
Imports PMMnge.PMMngeModule.PMMngeNode_Str

Partial Module PMMngeModule
#Region "Module Variable Definition"
    '==========================================
    'For web service configuration:
    '==========================================
    'For Data Collect:
#End Region


    '=============================================================================


    ''' <summary>
    ''' Load Data Collection configuration parameter into Unit Para
    ''' </summary>
    ''' <param name="FileName">=Configuration File Name </param>
    Public Sub DataCollectLoad(ByVal FileName As String)
        ' len is the offset from the block start line g and advances by one for each line
        ' consumed; it is never reset between blocks, so it addresses the whole block section.
        Dim len As Integer = 0          'Length of block 1
        Dim Tmp As String               'String buffer
        Dim DefString() As String
        Dim ParaString() As String
        Dim ValueString() As String
        Dim x As Integer 'ActiveUnit
        Dim y As Integer 'Model Index within Unit
        Dim a As Integer 'tag input index within Model
        Dim z As Integer ' Parameter Index within dbase
        Dim b As Integer ' index of  NumApp for dbase scanning
        Dim m As Integer
        Dim g As Integer 'start line of dbcarrier
        Dim d As String  'Model Name
        Dim ee As Integer 'index of 
        Dim UnitName As String

        Try
            Tmp = My.Computer.FileSystem.ReadAllText(FileName, System.Text.Encoding.UTF8)

            ' A file with LF-only line ends gives a single element here, so the fixed indexes
            ' below raise an exception that ends at the Catch.
            DefString = Split(Tmp, vbCrLf)
            ' Mid$ is 1-based: position 13 skips a 12-character label; CDbl raises on non-numeric
            ' text.
            UpdateRateDC = CDbl(Mid$(DefString(2), 13))
            DebugDC = Mid$(DefString(3), 7)


            ' An empty ninth line selects the shorter layout with no web-service section: defaults
            ' are used and blocks start at index 11 instead of 31.
            If DefString(8) = "" Then
                gallenexWebServiceSvrPort = 8080
                dataBlockSizeFactor = 1.0
                webServiceScanFactor = 5
                connectionMode = 0
                webServiceRW_WaitCoe = 1
                sparePara16 = "spare par 16"
                sparePara17 = "spare par 17"
                sparePara18 = "spare par 18"
                sparePara19 = "spare par 19"
                sparePara20 = "spare par 20"
                sparePara21 = "spare par 21"
                sparePara22 = "spare par 22"
                sparePara23 = "spare par 23"
                sparePara24 = "spare par 24"
                sparePara25 = "spare par 25"
                sparePara26 = "spare par 26"
                sparePara27 = "spare par 27"
                sparePara28 = "spare par 28"

                debugDataCollect = "N"

                g = 11
            Else
                ' Each setting is the text after a fixed column (position 19 skips 18 characters);
                ' any conversion follows the type of the target variable.
                gallenexWebServiceSvrPort = Mid$(DefString(8), 19)
                dataBlockSizeFactor = Mid$(DefString(9), 19)
                webServiceScanFactor = Mid$(DefString(10), 19)
                connectionMode = Mid$(DefString(11), 16)
                webServiceRW_WaitCoe = Mid$(DefString(12), 13)
                sparePara16 = Mid$(DefString(13), 13)
                sparePara17 = Mid$(DefString(14), 13)
                sparePara18 = Mid$(DefString(15), 13)
                sparePara19 = Mid$(DefString(16), 13)
                sparePara20 = Mid$(DefString(17), 13)
                sparePara21 = Mid$(DefString(18), 13)
                sparePara22 = Mid$(DefString(19), 13)
                sparePara23 = Mid$(DefString(20), 13)
                sparePara24 = Mid$(DefString(21), 13)
                sparePara25 = Mid$(DefString(22), 13)
                sparePara26 = Mid$(DefString(23), 13)
                sparePara27 = Mid$(DefString(24), 13)
                sparePara28 = Mid$(DefString(25), 13)

                ' Index 26 is not read, and indexes 28 to 30 are skipped by starting the blocks at
                ' 31.
                debugDataCollect = Mid$(DefString(27), 14)
                g = 31
            End If

            'Next unit types for DCSbase ID
            For b = 0 To NumApp - 1

                ' Skipping five characters of a header such as "+++: BLR1_Model" gives
                ' "BLR1_Model"; the full text must equal NameMdl, and the part before the first
                ' "_" ("BLR1") must equal UnitName.
                Tmp = Mid$(DefString(g + len), 6) '   "+++: UnitName_AppName"

                len += 1

                ParaString = Split(Tmp, "_")
                UnitName = ParaString(0)
                d = Tmp
                ' If no unit or model matches, m or ee stays -1 and the indexing below raises an
                ' exception, which stops loading at the Catch.
                m = -1
                ee = -1
                ' Only active units are searched through ActUnit, and the first matching unit and
                ' first matching model are taken.
                For x = 0 To NumUnit - 1
                    If UnitName = Units(ActUnit(x)).UnitName Then 'finding unit type of DCSbase app in DCSmnge
                        m = ActUnit(x)
                        For z = 0 To Units(m).NumMdl - 1 'finding model index within the unit that matches with DCSbase ID
                            If d = Units(m).MdlPara(z).NameMdl Then
                                ee = z
                                Exit For
                            End If
                        Next
                        Exit For
                    End If
                Next
                ' The scan rate, scan offset and input count lines follow the header in this
                ' order, each value starting at its own fixed column.
                Units(m).MdlPara(ee).ScanRate = Mid$(DefString(g + len), 11)
                len += 1
                Units(m).MdlPara(ee).ScanOffset = Mid$(DefString(g + len), 8)
                len += 1

                Units(m).MdlPara(ee).NumInput = Mid$(DefString(g + len), 10)
                len += 1
                ' ReDim discards the earlier contents and gives upper bound NumInput - 1; NumInput
                ' 0 gives empty arrays and the input loop runs zero times.
                ReDim Units(m).MdlPara(ee).TagIn(Units(m).MdlPara(ee).NumInput - 1)

                ReDim Units(m).MdlPara(ee).EnableROC(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).EnableOprLmt(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).EnableStandardization(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).RocUpLmt(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).RocDwnLmt(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).RocDuration(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).EngHiLmt(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).EngLoLmt(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).OprHiLmt(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).OprLoLmt(Units(m).MdlPara(ee).NumInput - 1)

                ReDim Units(m).MdlPara(ee).DelayTime(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).AlfaLP(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).AlfaHP(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).WmaTime(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).MaxWmaWeight(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).MinWmaWeight(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).AlmHigh(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).AlmLow(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).AlmHiEffective(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).AlmLowEffective(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).PreAlmHigh(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).PreAlmLow(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).sparePara1(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).sparePara2(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).sparePara3(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).sparePara4(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).sparePara5(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).sparePara6(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).sparePara7(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).sparePara8(Units(m).MdlPara(ee).NumInput - 1)
                ReDim Units(m).MdlPara(ee).sparePara9(Units(m).MdlPara(ee).NumInput - 1)
                ' One line between the input count and the first input line is skipped.
                len += 1
                For a = 0 To Units(m).MdlPara(ee).NumInput - 1
                    ' Only the text after the first "=" is used, split on ","; fields 1, 6, 12,
                    ' 14, 16, 18 and 20 are never read.
                    ValueString = Split(DefString(g + len), "=")
                    len += 1
                    ParaString = Split(ValueString(1), ",") 'ParaString(0) =  TagIn points as DCSbase
                    Units(m).MdlPara(ee).TagIn(a) = ParaString(0)
                    Units(m).MdlPara(ee).EnableROC(a) = ParaString(2)
                    Units(m).MdlPara(ee).RocUpLmt(a) = CDbl(ParaString(3))
                    Units(m).MdlPara(ee).RocDwnLmt(a) = CDbl(ParaString(4))
                    Units(m).MdlPara(ee).RocDuration(a) = CDbl(ParaString(5))
                    Units(m).MdlPara(ee).EngHiLmt(a) = CDbl(ParaString(7))
                    Units(m).MdlPara(ee).EngLoLmt(a) = CDbl(ParaString(8))
                    Units(m).MdlPara(ee).EnableOprLmt(a) = ParaString(9)
                    Units(m).MdlPara(ee).OprHiLmt(a) = CDbl(ParaString(10))
                    Units(m).MdlPara(ee).OprLoLmt(a) = CDbl(ParaString(11))
                    ' Any standardization code other than L, E or S is stored as "N".
                    Units(m).MdlPara(ee).EnableStandardization(a) = IIf((ParaString(13) <> "L") And (ParaString(13) <> "E") And (ParaString(13) <> "S"), "N", ParaString(13))
                    Units(m).MdlPara(ee).DelayTime(a) = CDbl(ParaString(15))
                    Units(m).MdlPara(ee).AlfaLP(a) = CDbl(ParaString(17))
                    Units(m).MdlPara(ee).AlfaHP(a) = CDbl(ParaString(19))
                    Units(m).MdlPara(ee).WmaTime(a) = CDbl(ParaString(21))
                    Units(m).MdlPara(ee).MaxWmaWeight(a) = CDbl(ParaString(22))
                    Units(m).MdlPara(ee).MinWmaWeight(a) = CDbl(ParaString(23))
                    ' A line with more than 24 fields must carry all 39 (indexes 0 to 38), or the
                    ' missing index raises an exception and loading stops.
                    If UBound(ParaString) > 23 Then
                        Units(m).MdlPara(ee).AlmHigh(a) = CDbl(ParaString(24))
                        Units(m).MdlPara(ee).AlmLow(a) = CDbl(ParaString(25))
                        Units(m).MdlPara(ee).AlmHiEffective(a) = CDbl(ParaString(26))
                        Units(m).MdlPara(ee).AlmLowEffective(a) = CDbl(ParaString(27))
                        Units(m).MdlPara(ee).PreAlmHigh(a) = CDbl(ParaString(28))
                        Units(m).MdlPara(ee).PreAlmLow(a) = CDbl(ParaString(29))
                        Units(m).MdlPara(ee).sparePara1(a) = CDbl(ParaString(30))
                        Units(m).MdlPara(ee).sparePara2(a) = CDbl(ParaString(31))
                        Units(m).MdlPara(ee).sparePara3(a) = CDbl(ParaString(32))
                        Units(m).MdlPara(ee).sparePara4(a) = CDbl(ParaString(33))
                        Units(m).MdlPara(ee).sparePara5(a) = CDbl(ParaString(34))
                        Units(m).MdlPara(ee).sparePara6(a) = CDbl(ParaString(35))
                        Units(m).MdlPara(ee).sparePara7(a) = CDbl(ParaString(36))
                        Units(m).MdlPara(ee).sparePara8(a) = CDbl(ParaString(37))
                        Units(m).MdlPara(ee).sparePara9(a) = CDbl(ParaString(38))
                    Else
                        'Add 2015/8/25
                        Units(m).MdlPara(ee).AlmHigh(a) = 0.001
                        Units(m).MdlPara(ee).AlmLow(a) = -0.001
                        Units(m).MdlPara(ee).AlmHiEffective(a) = 0
                        Units(m).MdlPara(ee).AlmLowEffective(a) = 0
                        PreAlmLimitCalc(m, ee, a)
                        Units(m).MdlPara(ee).sparePara1(a) = 0
                        Units(m).MdlPara(ee).sparePara2(a) = 0
                        Units(m).MdlPara(ee).sparePara3(a) = 0
                        Units(m).MdlPara(ee).sparePara4(a) = 0
                        Units(m).MdlPara(ee).sparePara5(a) = 0
                        Units(m).MdlPara(ee).sparePara6(a) = 0
                        Units(m).MdlPara(ee).sparePara7(a) = 0
                        Units(m).MdlPara(ee).sparePara8(a) = 0
                        Units(m).MdlPara(ee).sparePara9(a) = 0
                    End If


                Next a
                ''next line is very important otherwise TagOut title will be screw up
                len = len + Units(m).MdlPara(ee).NumOut
                len = len + 3
            Next b

            ' This message is shown before the tag description pass below, so it does not cover
            ' that pass.
            Form1.ShowMsg("  Loading data collect cfg file - " & FileName & " done.")

            ' This pass walks every unit from 0 to NumUnit - 1 directly, not through ActUnit, and
            ' uses the input counts just loaded.
            For b = 0 To NumUnit - 1
                For y = 0 To Units(b).NumMdl - 1
                    For a = 0 To Units(b).MdlPara(y).NumInput - 1
                        ' DefString is reused as scratch. Only a description with exactly one "]"
                        ' is cut to the text after it, so "[A1]Flow" becomes "Flow"; text with no
                        ' "]" or with several stays unchanged.
                        DefString = Split(Units(b).MdlPara(y).TagDesc(a), "]")
                        If UBound(DefString) = 1 Then
                            Units(b).MdlPara(y).TagDesc(a) = DefString(1)
                        End If

                    Next
                Next
            Next

        Catch ex As Exception
            'error message would be created by My.Computer.FileSystem.Readalltext
            Form1.ShowMsg("  Loading Data collect cfg file - " & FileName & " unknown Error !")
        End Try
    End Sub


End Module
