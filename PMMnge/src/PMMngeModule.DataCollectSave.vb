' Saves the data collection settings held in module-level variables to a sectioned text file, and
' loads one model's parameters from a comma-separated model file into the shared Units array.
' DataCollectSave writes a [GENERAL] block of global settings, then a [MODEL] block for every
' model of each unit listed in the first NumUnit entries of ActUnit, and ends with [END]. MdlLoad
' fills one model's arrays, which are sized from the tag count on the model file's first line, and
' then works out the model's optimum component scores. Both read and write the same Units entries,
' and MdlLoad builds its file name from NameMdl, so the name must be set before loading.
Imports AxDBCOMMOCXLib
Imports System.Text
Imports System.IO
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Math

Partial Module PMMngeModule
    '=======> Data Collection Parameters

    Public Function DataCollectSave(prjPath As String, FileName As String) As Boolean
        ' fio is used by every PrintLine below and by both FileClose calls, including the one in
        ' Catch.
        Dim fio As Integer
        Dim ii As Integer
        Dim iii As Integer
        Dim jjj As Integer
        Dim strOut As String

        Try
            ' FreeFile returns a file number that is not in use, which prevents a clash with other
            ' files that are open.
            fio = FreeFile()

            ' Output mode creates the file or truncates it, and LockReadWrite blocks other access
            ' while the file is written. A backslash is put between the folder and the name, so
            ' prjPath should not end with one.
            FileOpen(fio, prjPath + "\" + FileName, OpenMode.Output, OpenAccess.Write, OpenShare.LockReadWrite)
            PrintLine(fio, "[GENERAL]")
            ' UPDATE is written as T every time, whatever the current state.
            PrintLine(fio, "UPDATE=" + "T")
            PrintLine(fio, "UPDATE_RATE=" + CStr(UpdateRateDC))
            PrintLine(fio, "DEBUG=" & DebugDC)
            PrintLine(fio, "REMOTESERVERIP=" & GALLENEXSvrIP)
            PrintLine(fio, "REMOTESERVERPORT=" & CStr(GALLENEXSvrPort))

            PrintLine(fio, "LOCALIP=" & LocalSvrIP)
            PrintLine(fio, "LOCALPORT=" & CStr(LocalSvrPort))
            PrintLine(fio, "WEBSERVICESVRPORT=" & CStr(gallenexWebServiceSvrPort))
            PrintLine(fio, "WEBSERVICESPEEDUP=" & CStr(dataBlockSizeFactor))
            PrintLine(fio, "WEBSERVICESCANCOE=" & CStr(webServiceScanFactor))
            PrintLine(fio, "CONNECTIONMODE=" & CStr(connectionMode))

            PrintLine(fio, "WebSvcWtCoe=" & CStr(webServiceRW_WaitCoe))
'----------add spare parameter 20141010
            PrintLine(fio, "sparePara16=" + sparePara16)
            PrintLine(fio, "sparePara17=" + sparePara17)
            PrintLine(fio, "sparePara18=" + sparePara18)
            PrintLine(fio, "sparePara19=" + sparePara19)
            PrintLine(fio, "sparePara20=" + sparePara20)
            PrintLine(fio, "sparePara21=" + sparePara21)
            PrintLine(fio, "sparePara22=" + sparePara22)
            PrintLine(fio, "sparePara23=" + sparePara23)
            PrintLine(fio, "sparePara24=" + sparePara24)
            PrintLine(fio, "sparePara25=" + sparePara25)
            PrintLine(fio, "sparePara26=" + sparePara26)
            PrintLine(fio, "sparePara27=" + sparePara27)
            PrintLine(fio, "sparePara28=" + sparePara28)

            ' NumberUnits is the active unit count, and it is the same bound the outer loop below
            ' uses.
            PrintLine(fio, "NumberUnits=" + CStr(NumUnit))
            PrintLine(fio, "debugShowMsg=" & debugDataCollect)

            ' ii is a position in ActUnit, and ActUnit maps it to a Units index, so only active
            ' units are written. When NumUnit is 0 the file holds only [GENERAL] and [END].
            For ii = 0 To NumUnit - 1
                For iii = 0 To Units(ActUnit(ii)).NumMdl - 1
                    ' Printing vbCrLf with PrintLine adds a second line ending, which leaves a
                    ' blank line before each section.
                    PrintLine(fio, vbCrLf)
                    PrintLine(fio, "[MODEL]")
                    PrintLine(fio, "NAME=" + Units(ActUnit(ii)).MdlPara(iii).NameMdl)
                    PrintLine(fio, "SCAN_RATE=" + CStr(Units(ActUnit(ii)).MdlPara(iii).ScanRate))
                    PrintLine(fio, "OFFSET=" + CStr(Units(ActUnit(ii)).MdlPara(iii).ScanOffset))
                    PrintLine(fio, "INPUT_NO=" + CStr(Units(ActUnit(ii)).MdlPara(iii).NumInput))
                    PrintLine(fio, "OUTPUT_NO=" + CStr(Units(ActUnit(ii)).MdlPara(iii).NumOut))
                    ' Each input gets one IN line, numbered from 1, with its fields in a fixed
                    ' order: tag, then ROC with its enable flag, up limit, down limit and
                    ' duration, then LIMIT with the engineering high and low, the operator-limit
                    ' flag with its high and low, the STD flag, DELAY, LP and HP, WMA time with
                    ' max and min weight, the alarm and pre-alarm values, and nine spare values.
                    ' Any reader must parse the fields in this order.
                    For jjj = 0 To Units(ActUnit(ii)).MdlPara(iii).NumInput - 1
                        ' For example, the first input of a model produces a line that starts
                        ' "IN1=" followed by its tag and a comma.
                        strOut = "IN" + CStr(jjj + 1) + "=" + Units(ActUnit(ii)).MdlPara(iii).TagIn(jjj) + ","
                        strOut = strOut + "ROC" + "," + Units(ActUnit(ii)).MdlPara(iii).EnableROC(jjj) + "," + CStr(Units(ActUnit(ii)).MdlPara(iii).RocUpLmt(jjj)) + "," + CStr(Units(ActUnit(ii)).MdlPara(iii).RocDwnLmt(jjj)) + "," + CStr(Units(ActUnit(ii)).MdlPara(iii).RocDuration(jjj)) + ","
                        strOut = strOut + "LIMIT" + "," + CStr(Units(ActUnit(ii)).MdlPara(iii).EngHiLmt(jjj)) + "," + CStr(Units(ActUnit(ii)).MdlPara(iii).EngLoLmt(jjj)) + ","
                        strOut = strOut + Units(ActUnit(ii)).MdlPara(iii).EnableOprLmt(jjj) + ","
                        strOut = strOut + CStr(Units(ActUnit(ii)).MdlPara(iii).OprHiLmt(jjj)) + "," + CStr(Units(ActUnit(ii)).MdlPara(iii).OprLoLmt(jjj)) + ","
                        strOut = strOut + "STD" + "," + Units(ActUnit(ii)).MdlPara(iii).EnableStandardization(jjj) + ","
                        strOut = strOut + "DELAY" + "," + CStr(Units(ActUnit(ii)).MdlPara(iii).DelayTime(jjj)) + "," + "LP" + "," + CStr(Units(ActUnit(ii)).MdlPara(iii).AlfaLP(jjj)) + "," + "HP" + "," + CStr(Units(ActUnit(ii)).MdlPara(iii).AlfaHP(jjj)) + ","
                        strOut = strOut + "WMA" + "," + CStr(Units(ActUnit(ii)).MdlPara(iii).WmaTime(jjj)) + "," + CStr(Units(ActUnit(ii)).MdlPara(iii).MaxWmaWeight(jjj)) + "," + CStr(Units(ActUnit(ii)).MdlPara(iii).MinWmaWeight(jjj)) + ","
                        strOut = strOut + CStr(Units(ActUnit(ii)).MdlPara(iii).AlmHigh(jjj)) + ","
                        strOut = strOut + CStr(Units(ActUnit(ii)).MdlPara(iii).AlmLow(jjj)) + ","
                        strOut = strOut + CStr(Units(ActUnit(ii)).MdlPara(iii).AlmHiEffective(jjj)) + ","
                        strOut = strOut + CStr(Units(ActUnit(ii)).MdlPara(iii).AlmLowEffective(jjj)) + ","
                        strOut = strOut + CStr(Units(ActUnit(ii)).MdlPara(iii).PreAlmHigh(jjj)) + ","
                        strOut = strOut + CStr(Units(ActUnit(ii)).MdlPara(iii).PreAlmLow(jjj)) + ","
                        strOut = strOut + CStr(Units(ActUnit(ii)).MdlPara(iii).sparePara1(jjj)) + ","
                        strOut = strOut + CStr(Units(ActUnit(ii)).MdlPara(iii).sparePara2(jjj)) + ","
                        strOut = strOut + CStr(Units(ActUnit(ii)).MdlPara(iii).sparePara3(jjj)) + ","
                        strOut = strOut + CStr(Units(ActUnit(ii)).MdlPara(iii).sparePara4(jjj)) + ","
                        strOut = strOut + CStr(Units(ActUnit(ii)).MdlPara(iii).sparePara5(jjj)) + ","
                        strOut = strOut + CStr(Units(ActUnit(ii)).MdlPara(iii).sparePara6(jjj)) + ","
                        strOut = strOut + CStr(Units(ActUnit(ii)).MdlPara(iii).sparePara7(jjj)) + ","
                        strOut = strOut + CStr(Units(ActUnit(ii)).MdlPara(iii).sparePara8(jjj)) + ","
                        ' The last spare value has no trailing comma, so the line does not end
                        ' with an empty field.
                        strOut = strOut + CStr(Units(ActUnit(ii)).MdlPara(iii).sparePara9(jjj))
                        PrintLine(fio, strOut)
                    Next
                    ' Each output gets one OUT line, numbered from 1 and holding just its tag.
                    For jjj = 0 To Units(ActUnit(ii)).MdlPara(iii).NumOut - 1
                        PrintLine(fio, "OUT" + CStr(jjj + 1) + "=" + Units(ActUnit(ii)).MdlPara(iii).TagOut(jjj))
                    Next
                Next
            Next
            PrintLine(fio, vbCrLf)
            PrintLine(fio, "[END]")
            FileClose(fio)
            ' True is returned only after the file has been closed normally.
            DataCollectSave = True
        Catch ex As Exception
            ' Any exception, such as a failed open or an index out of range, closes the file
            ' number and returns False. The file may then be left truncated or partly written.
            FileClose(fio)
            DataCollectSave = False
        End Try
    End Function


    Public Sub MdlLoad(unitNo As Integer, mdlNo As Integer, path As String)
        Dim kk As Integer
        Dim kkk As Integer
        Dim StrArr1() As String
        Dim strTemp As String
        Dim strArr3() As String
        Dim mdlFileName As String

        mdlFileName = path + "\" + Units(unitNo).MdlPara(mdlNo).NameMdl + ".mdl"

        Try
            ' When the file is missing, the model's existing arrays are left as they were.
            If (My.Computer.FileSystem.FileExists(mdlFileName) = False) Then
                Form1.ShowMsg("Model file '" + mdlFileName + "' does NOT exist!")
                Exit Sub
            End If

            strTemp = My.Computer.FileSystem.ReadAllText(mdlFileName, Encoding.UTF8)
            StrArr1 = Split(strTemp, vbCrLf)
            strArr3 = Split(StrArr1(0), ",")
            ' NumOut is UBound, which is the field count minus one because the first field is a
            ' label. For example, "Tags,A,B,C" splits into 4 items with UBound 3, so NumOut is 3.
            Units(unitNo).MdlPara(mdlNo).NumOut = UBound(strArr3)
            ' ReDim without Preserve discards any values left from an earlier load of this model.
            ReDim Units(unitNo).MdlPara(mdlNo).TagOut(0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1)
            ReDim Units(unitNo).MdlPara(mdlNo).Means(0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1)
            ReDim Units(unitNo).MdlPara(mdlNo).Weights(0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1)
            ' PC has three rows, 0 to 2, with one column per output.
            ReDim Units(unitNo).MdlPara(mdlNo).PC(2, 0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1)
            ReDim Units(unitNo).MdlPara(mdlNo).TagDesc(0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1)
            ReDim Units(unitNo).MdlPara(mdlNo).NameVar(0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1)
            ReDim Units(unitNo).MdlPara(mdlNo).OptVal(0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1)
            ReDim Units(unitNo).MdlPara(mdlNo).OptAllowance(0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1)
            ReDim Units(unitNo).MdlPara(mdlNo).Operation(0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1)
            ReDim Units(unitNo).MdlPara(mdlNo).OptPC(2)

            '---load output tags
            For kk = 0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1
                Units(unitNo).MdlPara(mdlNo).TagOut(kk) = strArr3(kk + 1)
            Next
            '---load means
            strArr3 = Split(StrArr1(1), ",")
            For kk = 0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1
                ' CDbl follows the current culture, and a field that is not numeric raises an
                ' error that goes to Catch.
                Units(unitNo).MdlPara(mdlNo).Means(kk) = CDbl(strArr3(kk + 1))
            Next
            '---load weights
            strArr3 = Split(StrArr1(2), ",")
            For kk = 0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1
                Units(unitNo).MdlPara(mdlNo).Weights(kk) = CDbl(strArr3(kk + 1))
            Next
            '---load PC
            For kkk = 0 To 2
                strArr3 = Split(StrArr1(3 + kkk), ",")
                For kk = 0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1
                    Units(unitNo).MdlPara(mdlNo).PC(kkk, kk) = CDbl(strArr3(kk + 1))
                Next
            Next

            '---load optimum tags
            strArr3 = Split(StrArr1(6), ",")
            For kk = 0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1
                Units(unitNo).MdlPara(mdlNo).OptVal(kk) = CDbl(strArr3(kk + 1))
            Next
            '---load optimum PC
            strArr3 = Split(StrArr1(7), ",")
            For kk = 0 To 2
                Units(unitNo).MdlPara(mdlNo).OptPC(kk) = CDbl(strArr3(kk + 1))
            Next

            '---load output name space
            strArr3 = Split(StrArr1(8), ",")
            For kk = 0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1
                Units(unitNo).MdlPara(mdlNo).NameVar(kk) = strArr3(kk + 1)
            Next

            '---load output tags description
            strArr3 = Split(StrArr1(9), ",")
            For kk = 0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1
                Units(unitNo).MdlPara(mdlNo).TagDesc(kk) = strArr3(kk + 1)
            Next
            '---load operation (addition and subtraction) parameters
            strArr3 = Split(StrArr1(10), ",")
            For kk = 0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1
                Units(unitNo).MdlPara(mdlNo).Operation(kk) = strArr3(kk + 1)
            Next
            '---load trigger parameters
            strArr3 = Split(StrArr1(11), ",")
            Units(unitNo).MdlPara(mdlNo).TriggerNo = CInt(strArr3(1))
            Units(unitNo).MdlPara(mdlNo).TriggerVal = CDbl(strArr3(2))
            Units(unitNo).MdlPara(mdlNo).InitLength = CDbl(strArr3(3))

            '---load tolerance
            If (UBound(StrArr1) >= 12) Then
                strArr3 = Split(StrArr1(12), ",")
                If (UBound(strArr3) >= 1) Then
                    For kk = 0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1
                        Units(unitNo).MdlPara(mdlNo).OptAllowance(kk) = CDbl(strArr3(kk + 1))
                    Next
                End If
            End If

            ' If all three OptPC values from the file are near zero (below 0.0001 in absolute
            ' value), optimization is turned off and the scores are set to exactly zero.
            If (Abs(Units(unitNo).MdlPara(mdlNo).OptPC(0)) < 0.0001) And (Abs(Units(unitNo).MdlPara(mdlNo).OptPC(1)) < 0.0001) And (Abs(Units(unitNo).MdlPara(mdlNo).OptPC(2)) < 0.0001) Then
                Units(unitNo).MdlPara(mdlNo).EnableOPT = "N"
                For kk = 0 To 2
                    Units(unitNo).MdlPara(mdlNo).OptPC(kk) = 0
                Next
            Else
                Units(unitNo).MdlPara(mdlNo).EnableOPT = "Y"
                ' Compute Normal PC based on optimal PC
                For kkk = 0 To 2
                    Units(unitNo).MdlPara(mdlNo).OptPC(kkk) = 0
                    For kk = 0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1
                        Units(unitNo).MdlPara(mdlNo).OptPC(kkk) = Units(unitNo).MdlPara(mdlNo).OptPC(kkk) + (Units(unitNo).MdlPara(mdlNo).OptVal(kk) * Units(unitNo).MdlPara(mdlNo).Weights(kk) - Units(unitNo).MdlPara(mdlNo).Means(kk)) * Units(unitNo).MdlPara(mdlNo).PC(kkk, kk)
                    Next
                Next
            End If
        Catch ex As Exception
            ' Any other error shows this message, but arrays that were already re-dimensioned stay
            ' partly filled.
            Form1.ShowMsg("    Loading model file - " + mdlFileName + " unknown Error !")
        End Try
    End Sub


End Module
