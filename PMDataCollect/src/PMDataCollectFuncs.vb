' Holds the shared state and routines of a data collector that reads tag values per model, filters
' them, and moves data through temporary buffer files and a web service. ReadCfg parses the
' configuration file into the MdlInput array, rewrites the file with UPDATE=F, derives per-model
' debug tag names, packs tags into scan groups through BuildTagDataArray and writes the limit file
' through CreateFile4HiLo2DB. ReadMdlInput shifts the raw history and loads new readings, which
' RocProcess, LpWmaHpProcess and ExponentProcess can transform per input. SaveAllBufferData
' appends results to buffer4Engine for CreateAllReadbufferFile4Services to write out, and
' WriteBufferFile2DB sends write-buffer files in blocks. Every routine reports through the shared
' msgStr text.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Math
Imports System

Imports AppmCustomerInfo
Imports EncryptTopClass
Imports PMLib32
Imports DBCOMMOCXLibFC7

Module PMDataCollectFuncs

    ''' <summary>
    ''' Application base directory with any trailing separator trimmed and exactly one added back,
    ''' so file names can be appended directly; CreateRootDir and CreateDir4PPII rely on that
    ''' trailing separator when they split the path.
    ''' </summary>
    Public binPath As String = System.AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
    ''' <summary>
    ''' Single shared web service object; its maxNumBatchTag sizes the web arrays below, which works
    ''' because module field initializers run in declaration order.
    ''' </summary>
    Public WebServiceClass As New ZalviRen.Class1

    ''' <summary>
    ''' ReadCfg overwrites this from the connectionMode line and writes it back under the same key.
    ''' </summary>
    Public connectionMode As Int32 = 0 '0-web service only; 1-INA only; 2- both

    ''' <summary>
    ''' Per-model configuration and run-time state filled by ReadCfg. Per-input arrays are ReDim'd
    ''' with NumInput and per-output arrays with NumOut, giving one spare slot since VB bounds are
    ''' inclusive; two-dimensional arrays are indexed (input, history slot) with slot 0 the newest
    ''' value.
    ''' </summary>
    Structure MDLINPUT_Struct

        Public NameMdl As String
        Public NumInput As Integer
        Public NumOut As Integer
        Public ScanRate As Integer
        Public ScanOffset As Integer
        ''' <summary>
        ''' Both paths are set by CreateDir4PPII to the DataSrc and Output folders under
        ''' APP\&lt;model name&gt;.
        ''' </summary>
        Public PathDataSrc As String
        Public PathOutput As String

        ' these data need to be read from input file
        Public TagIn() As String
        ''' <summary>
        ''' True when the third field of the input line is "T"; RocProcess runs the rate-of-change
        ''' check only for inputs where this is True.
        ''' </summary>
        Public EnableROC() As Boolean
        ''' <summary>
        ''' Kept as the raw text of field 9 of the input line and written back unchanged.
        ''' </summary>
        Public EnableOprLmt() As String
        Public EnableStandardization() As Boolean
        ''' <summary>
        ''' Stored already multiplied by webServiceScanFactor/60; the rewrite in ReadCfg divides by
        ''' the same factor to restore the file value.
        ''' </summary>
        Public RocUpLmt() As Double
        Public RocDwnLmt() As Double
        ''' <summary>
        ''' Counts consecutive ROC alerts for the input; RocProcess resets it on a clean check or
        ''' once it passes 3.
        ''' </summary>
        Public RocCounter() As Integer
        Public RocDuration() As Integer
        Public EngHiLmt() As Double
        Public EngLoLmt() As Double
        Public OprHiLmt() As Double
        Public OprLoLmt() As Double
        ''' <summary>
        ''' Scaled by webServiceScanFactor/60 and capped at MaxHistoryNum - 1 so it always fits as a
        ''' history slot index.
        ''' </summary>
        Public DelayTime() As Integer
        ''' <summary>
        ''' A positive value selects the low-pass filter in LpWmaHpProcess, which takes priority
        ''' over WMA and high-pass.
        ''' </summary>
        Public AlfaLP() As Double
        Public AlfaHP() As Double
        ''' <summary>
        ''' Number of weighted history slots for the WMA filter, scaled like DelayTime and capped at
        ''' 239.
        ''' </summary>
        Public WmaTime() As Integer
        Public MaxWmaWeight() As Double
        Public MinWmaWeight() As Double
        ''' <summary>
        ''' (input, slot) weights falling linearly from MaxWmaWeight to MinWmaWeight, built in
        ''' ReadCfg.
        ''' </summary>
        Public WmaWeight(,) As Double
        ''' <summary>
        ''' Raw readings per (input, slot); ReadMdlInput shifts every slot up by one before writing
        ''' the new reading into slot 0.
        ''' </summary>
        Public ValueRaw(,) As Double
        ''' <summary>
        ''' Slot 0 serves as the previous filtered value for the LP and HP filters and as
        ''' RocProcess's default result.
        ''' </summary>
        Public ValueProcessed(,) As Double
        ''' <summary>
        ''' Sum of ROC status codes added by RocProcess; only the ReDim in ReadCfg clears it.
        ''' </summary>
        Public State() As Integer
        ''' <summary>
        ''' Output tag names; ReadCfg requires each one to equal an input tag of the same model.
        ''' </summary>
        Public TagOut() As String

        ' these data need to be filled before output
        Public ValueOut() As Double
        Public RawValueOut() As Double
        ''' <summary>
        ''' Index of the input whose tag this output names; CreateFile4HiLo2DB uses it to pick the
        ''' operating limits and the ReadCfg rewrite uses it to write the OUT lines.
        ''' </summary>
        Public OutMatchIn() As Integer

        ' for debug

        Public OnlineDebugFlag As Integer  '0-disable ;1-enable
        Public newOnlineDebugFlag As Integer
        ''' <summary>
        ''' Set by ReadCfg to mdlTagHead &amp; "STATUS.LL" and read as one extra tag per model.
        ''' </summary>
        Public tagDebugFlag As String

        ''' <summary>
        ''' Per output, mdlTagHead &amp; "INPUTn.H5" and "INPUTn.H4", where n is the output number
        ''' starting at 1.
        ''' </summary>
        Public tagOprHi() As String
        Public tagOprLo() As String

        ''' <summary>
        ''' NAME with underscores turned into backslashes plus a trailing underscore, so NAME=A_B
        ''' gives "A\B_".
        ''' </summary>
        Public mdlTagHead As String

        ' additional array for 4 services use ----
        Public array4Engine() As Double
        Public array4Expert() As Double
        Public array4Rate() As Double
        Public array4Simu() As Double


    End Structure

    ''' <summary>
    ''' Spare parameters are read in fixed order from the configuration lines after connectionMode
    ''' and written back verbatim under sparePara15 to sparePara29.
    ''' </summary>
    Public sparePar15 As String
    Public sparePar16 As String
    Public sparePar17 As String
    Public sparePar18 As String
    Public sparePar19 As String
    Public sparePar20 As String

    Public sparePar21 As String
    Public sparePar22 As String
    Public sparePar23 As String
    Public sparePar24 As String
    Public sparePar25 As String
    Public sparePar26 As String
    Public sparePar27 As String
    Public sparePar28 As String
    Public sparePar29 As String

    ''' <summary>
    ''' Checks use UCase(debugShowMsg) = "Y", so a lower-case "y" enables debug text too.
    ''' </summary>
    Public debugShowMsg As String = "N" ' Y(any letter Upper case format) = show debug message in big form window (slow). OtherWise disable it.

    ' constance of constants
    Public Const sleepPeriod4WebserviceOperation As Int32 = 1000

    ''' <summary>
    ''' ReadCfg derives scanCycleNum = CInt(factor * 1000 / TimerInterval); with 5 and 3000 that is
    ''' CInt(1.67) = 2 cycles. It also sets the ROC and delay scale factor as factor / 60.
    ''' </summary>
    Public webServiceScanFactor As Int32 = 5 ' how many minute to wait for webservice to read all data in defined block
    ''' <summary>
    ''' ReadCfg multiplies WebServiceClass.maxNumBatchTag by this factor and rounds to get
    ''' webServiceMaxNumPointPerGrp; a factor of 2 doubles the per-group tag limit.
    ''' </summary>
    Public webServiceDataBlockSizeFactor As Double = 1      ' web service data block size that is factor of default 300 data points  for 5 minute size.  

    ''' <summary>
    ''' Per-group tag limit used by BuildTagDataArray and as the block size of WriteBufferFile2DB;
    ''' ReadCfg rescales it.
    ''' </summary>
    Public webServiceMaxNumPointPerGrp As Int32 = WebServiceClass.maxNumBatchTag

    ''' <summary>
    ''' Group limit of 1000, taken from sleepPeriod4WebserviceOperation; it sizes the group
    ''' dimension of the arrays below and is the ceiling checked in BuildTagDataArray.
    ''' </summary>
    Public webDataGrpNumMax As Int32 = sleepPeriod4WebserviceOperation
    ''' <summary>
    ''' Two-dimensional tables indexed (group, tag position); BuildTagDataArray fills webTagArray
    ''' with tag names group by group.
    ''' </summary>
    Public webDataArray(webDataGrpNumMax, WebServiceClass.maxNumBatchTag) As Object
    Public webTagArray(webDataGrpNumMax, WebServiceClass.maxNumBatchTag) As String
    Public webDataFormat(webDataGrpNumMax, WebServiceClass.maxNumBatchTag) As String
    ''' <summary>
    ''' One-row counterparts of the group tables, sized to a single batch.
    ''' </summary>
    Public webDataA(WebServiceClass.maxNumBatchTag) As Object
    Public webTagA(WebServiceClass.maxNumBatchTag) As String
    Public webDataF(WebServiceClass.maxNumBatchTag) As String

    ' system param file
    Public Const MaxHistoryNum As Int32 = 240
    ''' <summary>
    ''' Sizes the temporary reading buffer in ReadMdlInput.
    ''' </summary>
    Public Const MaxInputPerMdl As Integer = 300

    ''' <summary>
    ''' Stays at least 1 because ReadCfg replaces any value of 0 or less.
    ''' </summary>
    Public scanCycleNum As Int32 = 1
    ''' <summary>
    ''' Number of scan groups set by BuildTagDataArray.
    ''' </summary>
    Public scanGrpNum As Int32
    ''' <summary>
    ''' Number of tags in each scan group, indexed from 0.
    ''' </summary>
    Public scanGrpTagNum(webDataGrpNumMax) As Int32
    ''' <summary>
    ''' One slot longer than the group tables: entry 0 is -1 and entry g + 1 is the last model index
    ''' of group g, so group g covers models scanGrpMdlNo(g) + 1 through scanGrpMdlNo(g + 1).
    ''' </summary>
    Public scanGrpMdlNo(webDataGrpNumMax + 1) As Int32
    ''' <summary>
    ''' ReadCfg resets this to 0 after a reload.
    ''' </summary>
    Public scanPoint As Int32 = 0

    Public numExistWriteBufferFiles As Int32 = -1 ' current file number of write-buffer file exists to be processed.

    ''' <summary>
    ''' The order is significant: index 2 is the limits file written by CreateFile4HiLo2DB, and
    ''' fileExistFlag and WriteBufferFile2DB's fileNo use the same indexes.
    ''' </summary>
    Public write_BufferDataFiles() As String = {binPath + "Write_BufferDataFileOfEngine.tmp", _
                                                     binPath + "Write_BufferDataFileOfExpert.tmp", _
                                                     binPath + "Write_DebugHiLo2DB.tmp", binPath + "WriteOnce_DataOfExpert.tmp"}
    ''' <summary>
    ''' Loop count over write_BufferDataFiles; it matches the four names listed there.
    ''' </summary>
    Public numOfFiles2DB As Int32 = 4
    ''' <summary>
    ''' Set to 1 or 0 per write-buffer file by CheckNumWritebufferFiles; WriteBufferFile2DB clears a
    ''' file's flag after deleting it.
    ''' </summary>
    Public fileExistFlag(numOfFiles2DB) As Int32

    ' common buffers for 4 services use   --------------

    Public buffer4Engine As String
    Public buffer4Expert As String
    Public buffer4Rate As String
    Public buffer4Simu As String

    ''' <summary>
    ''' Number of "Others" values per model line; BuildTagDataArray also adds it to each model's tag
    ''' count for the eight fixed ROC tags it appends, so the two must stay equal.
    ''' </summary>
    Public numDataInLineOthers4Engine As Int32 = 8
    Public numDataInLineOthers4Expert As Int32 = 8
    Public numDataInLineOthers4Rate As Int32 = 8
    Public numDataInLineOthers4Simu As Int32 = 8

    '-----------------
    Public CustomerInfo As New Records
    Public EncryptLic As New Simple3Des

    ''' <summary>
    ''' Library objects shared by the filters, message logging and the EFC21 reads.
    ''' </summary>
    Public PMDll As New PMLib
    Public EFC21Dll As New PMEFC.PMEFC_Funcs
    Public DbCom As New DbCommOcxFC7

    ' system setting --------------------
    Public pauseProcessing As Boolean = False
    ''' <summary>
    ''' Timer period in milliseconds used by ReadCfg to turn minutes and seconds into cycle counts.
    ''' </summary>
    Public TimerInterval As Integer = 3000 ' by default, milisecond
    ''' <summary>
    ''' Passed by reference style into the EFC21 connect and read calls together with FirstRun.
    ''' </summary>
    Public TimerCounter As Long = 5
    Public FirstRun As Boolean = True
    Public initialCompleteFlag As Boolean = False
    Public MsgFileName As String = "PMDataCollectMsg.dbg"
    Public EnableDebug As Boolean = True
    Public CfgFileName As String = "PMDataCollect.cfg"
    Public Const MaxTimerCount As Long = 99999999
    Public Const MaxConnectTry As Long = 99999
    ''' <summary>
    ''' Models are stored at indexes 0 through NumApp.
    ''' </summary>
    Public MdlInput(CustomerInfo.MaxMdlNum) As MDLINPUT_Struct
    ''' <summary>
    ''' Index of the last loaded model, -1 when none; every per-model loop runs 0 To NumApp.
    ''' </summary>
    Public NumApp As Integer
    ''' <summary>
    ''' Read from the file in minutes and kept by ReadCfg as a number of timer cycles.
    ''' </summary>
    Public UpdateCfgRate As Integer = 10

    ' NETWORKING SETTING
    Public RemoteSvrIP As String = "localhost"
    Public LocalIP As String
    Public RemoteSvrPort As Long = 2006
    Public LocalPort As Long = 2006
    Public gallenexWebServiceSvrPort As Int32 = 8080
    ''' <summary>
    ''' Incremented on each ConnectWebService call and reset to 0 by CheckEFC21Connect when the
    ''' EFC21 link reports connected.
    ''' </summary>
    Public EFC21ConnectCount As Long = 0

    ' MESSAGE display on GUI window
    Public msgStr As String
    ''' <summary>
    ''' Sizes each model's tag set, packs whole models into scan groups no larger than
    ''' webServiceMaxNumPointPerGrp, then fills webTagArray group by group. Returns False when one
    ''' model alone exceeds the limit, when the group count reaches webDataGrpNumMax, or on an
    ''' exception.
    ''' </summary>
    Public Function BuildTagDataArray() As Boolean

        BuildTagDataArray = False
        Dim MdlNo As Int32
        Dim catcount As Int32
        Dim grpIndex As Int32
        Dim tagArray(NumApp) As Int32
        Dim i As Int32

        Try

            For MdlNo = 0 To NumApp
                If MdlInput(MdlNo).OnlineDebugFlag = 1 Then
                    ' Outputs plus the eight fixed ROC tags plus the debug flag tag; debug mode
                    ' adds a hi and a lo tag per output. With NumOut = 20 this gives 29 tags, or 3
                    ' * 20 + 9 = 69 in debug mode.
                    tagArray(MdlNo) = 3 * MdlInput(MdlNo).NumOut + numDataInLineOthers4Engine + 1
                Else
                    tagArray(MdlNo) = 1 * MdlInput(MdlNo).NumOut + numDataInLineOthers4Engine + 1
                End If

                msgStr &= "Total number of tags need to be read in the mdl  " & (MdlNo + 1).ToString & ": " & MdlInput(MdlNo).NameMdl & " = " & CStr(tagArray(MdlNo)) & vbCrLf

                ' Models are never split across groups, so a model larger than the group limit
                ' stops the build.
                If tagArray(MdlNo) > webServiceMaxNumPointPerGrp Then
                    msgStr &= "Error: the number of tags need to read in this mdl :  " & MdlInput(MdlNo).NameMdl & " OVER max limit of " & CStr(webServiceMaxNumPointPerGrp) & vbCrLf

                    Exit Function
                End If

            Next

            ' Sentinel so the first group starts at model 0.
            scanGrpMdlNo(0) = -1
            catcount = 0
            grpIndex = 0
            For MdlNo = 0 To NumApp

                ' Greedy packing. With a limit of 100 and model counts 40, 50 and 30, the running
                ' total reaches 120 at the third model, so group 0 closes with 90 tags ending at
                ' model 1 and the total restarts at 30.
                catcount = catcount + tagArray(MdlNo)
                If catcount > webServiceMaxNumPointPerGrp Then
                    scanGrpTagNum(grpIndex) = catcount - tagArray(MdlNo)
                    scanGrpMdlNo(grpIndex + 1) = MdlNo - 1
                    catcount = tagArray(MdlNo)
                    grpIndex = grpIndex + 1

                    ' Stops before writing past the group dimension of the tables.
                    If grpIndex >= webDataGrpNumMax Then
                        msgStr &= "Error: the number of web service read groups OVER max limit: " & CStr(webDataGrpNumMax) & vbCrLf
                        Exit Function
                    End If
                End If

                ' The last model always closes the current group; in the example above, group 1
                ' gets 30 tags ending at model 2 and scanGrpNum becomes 2.
                If MdlNo = NumApp Then
                    scanGrpTagNum(grpIndex) = catcount
                    scanGrpMdlNo(grpIndex + 1) = MdlNo
                    scanGrpNum = grpIndex + 1
                End If
            Next

            msgStr &= "Total number of scan group = " & CStr(scanGrpNum) & vbCrLf
            For grpIndex = 0 To scanGrpNum - 1

                msgStr &= "  Scan group no. / Number of tags / Last mdl number : " & (grpIndex + 1).ToString & " / " & scanGrpTagNum(grpIndex) & " / " & CStr(scanGrpMdlNo(grpIndex + 1) + 1) & vbCrLf
                catcount = 0
                ' Walks the models of group grpIndex using the boundaries stored in scanGrpMdlNo.
                For MdlNo = scanGrpMdlNo(grpIndex) + 1 To scanGrpMdlNo(grpIndex + 1)
                    For i = 0 To MdlInput(MdlNo).NumOut - 1
                        webTagArray(grpIndex, catcount) = MdlInput(MdlNo).TagOut(i)
                        catcount = catcount + 1
                    Next

                    ' Order within a model is outputs, debug flag, hi tags, lo tags, then the
                    ' eight fixed tags; this must match the count computed for tagArray.
                    webTagArray(grpIndex, catcount) = MdlInput(MdlNo).tagDebugFlag
                    catcount = catcount + 1
                    If MdlInput(MdlNo).OnlineDebugFlag = 1 Then
                        For i = 0 To MdlInput(MdlNo).NumOut - 1
                            webTagArray(grpIndex, catcount) = MdlInput(MdlNo).tagOprHi(i)
                            catcount = catcount + 1
                        Next
                        For i = 0 To MdlInput(MdlNo).NumOut - 1
                            webTagArray(grpIndex, catcount) = MdlInput(MdlNo).tagOprLo(i)
                            catcount = catcount + 1
                        Next
                    End If

                    'following tags for ROC processing variables ---------------
                    webTagArray(grpIndex, catcount) = MdlInput(MdlNo).mdlTagHead & "X1.H3"
                    catcount = catcount + 1
                    webTagArray(grpIndex, catcount) = MdlInput(MdlNo).mdlTagHead & "X1.HH"
                    catcount = catcount + 1
                    webTagArray(grpIndex, catcount) = MdlInput(MdlNo).mdlTagHead & "STATUS.L4"
                    catcount = catcount + 1
                    webTagArray(grpIndex, catcount) = MdlInput(MdlNo).mdlTagHead & "STATUS.L3"
                    catcount = catcount + 1
                    webTagArray(grpIndex, catcount) = MdlInput(MdlNo).mdlTagHead & "STATUS.H5"
                    catcount = catcount + 1
                    webTagArray(grpIndex, catcount) = MdlInput(MdlNo).mdlTagHead & "PC1.PV"
                    catcount = catcount + 1
                    webTagArray(grpIndex, catcount) = MdlInput(MdlNo).mdlTagHead & "PC2.PV"
                    catcount = catcount + 1
                    webTagArray(grpIndex, catcount) = MdlInput(MdlNo).mdlTagHead & "PC3.PV"
                    catcount = catcount + 1

                Next

                msgStr &= "Tags in group " & (grpIndex + 1).ToString & " : " & vbCrLf
                ' Logs exactly scanGrpTagNum(grpIndex) names, the count from the packing pass.
                For i = 0 To scanGrpTagNum(grpIndex) - 1
                    msgStr &= webTagArray(grpIndex, i) & ", "
                Next
                msgStr &= vbCrLf
            Next

            BuildTagDataArray = True
            Exit Function

        Catch ex As Exception
            msgStr &= "Error: BiuldTagDataArray function exception error. " & vbCrLf
        End Try
    End Function

    ''' <summary>
    ''' Writes buffer4Engine to the read-buffer file. An existing file means the receiving side has
    ''' not yet consumed and deleted the previous one, so the function returns False and writes
    ''' nothing.
    ''' </summary>
    Public Function CreateAllReadbufferFile4Services() As Boolean
        CreateAllReadbufferFile4Services = False
        Dim filename() As String = {binPath & "Read_BufferDataFileOfEngine.tmp"}
        Dim numOfFiles As Integer = 1
        Dim incount As Integer
        Dim fileContent(3) As String

        Try

            fileContent(0) = buffer4Engine
            For incount = 0 To numOfFiles - 1

                If My.Computer.FileSystem.FileExists(filename(incount)) Then '========
                    msgStr &= "The receriver service has NOT used and deleted read-buffer data file : " & filename(incount) & vbCrLf
                    Exit Function
                End If
            Next

            For incount = 0 To numOfFiles - 1
                ' Overwrites (append is False) in UTF-8; buffer4Engine is left as it is.
                My.Computer.FileSystem.WriteAllText(filename(incount), fileContent(incount), False, System.Text.Encoding.UTF8)
                msgStr &= "The read-buffer file created: " & filename(incount) & vbCrLf
            Next

            CreateAllReadbufferFile4Services = True
            Exit Function

        Catch ex4 As Exception
            msgStr &= "Error: CreateAllReadbufferFile4Services function failed." & vbCrLf
        End Try

    End Function

    ''' <summary>
    ''' Appends one model's block to buffer4Engine: a line with the model name and output tags, a
    ''' "Processed data" line, a "Raw data" line and an "Others" line, then a blank line. With
    ''' outputs T1 and T2 a block begins "M1,T1,T2" then "Processed data,1.00000,2.00000".
    ''' </summary>
    Public Function SaveAllBufferData(ByVal mdlNum As Integer) As Boolean
        SaveAllBufferData = False
        Dim j As Integer
        '###---- engine ----------------------------
        Try
            buffer4Engine &= MdlInput(mdlNum).NameMdl

            For j = 0 To MdlInput(mdlNum).NumOut - 1
                buffer4Engine &= "," & MdlInput(mdlNum).TagOut(j)
            Next
            buffer4Engine &= vbCrLf & "Processed data"
            For j = 0 To MdlInput(mdlNum).NumOut - 1
                buffer4Engine &= "," & MdlInput(mdlNum).ValueOut(j).ToString("f5")
            Next
            buffer4Engine &= vbCrLf & "Raw data"
            For j = 0 To MdlInput(mdlNum).NumOut - 1
                buffer4Engine &= "," & MdlInput(mdlNum).RawValueOut(j).ToString("f5")
            Next
            buffer4Engine &= vbCrLf & "Others"

            If UCase(debugShowMsg) = "Y" Then msgStr &= vbCrLf & "DEBUG INFO: OTHER DATA PREPARE FOR BUFFER4ENGINE STRING IN THE FILE. MDL= " & MdlInput(mdlNum).NameMdl & vbCrLf

            ' array4Engine must already be sized by ReadCfg; otherwise the exception path returns
            ' False with the block partly appended.
            For j = 0 To numDataInLineOthers4Engine - 1
                buffer4Engine &= "," & MdlInput(mdlNum).array4Engine(j).ToString("f5")
                If UCase(debugShowMsg) = "Y" Then
                    msgStr &= "II, ARRAY4ENGINE VALUE = " & j + 1 & " , " & MdlInput(mdlNum).array4Engine(j) & vbCrLf
                End If
            Next

            ' The first CRLF ends the Others line and the second leaves a blank line between model
            ' blocks.
            buffer4Engine &= vbCrLf
            buffer4Engine &= vbCrLf

            SaveAllBufferData = True
            Exit Function

        Catch ex5 As Exception
            msgStr &= "Error: SaveAllBufferData function failed." & vbCrLf
        End Try

    End Function

    ''' <summary>
    ''' Refreshes fileExistFlag for every write-buffer file and returns how many exist, from 0 to 4.
    ''' </summary>
    Public Function CheckNumWritebufferFiles() As Int32
        CheckNumWritebufferFiles = -1
        Dim i As Int32
        Dim bufferfilename As String = binPath

        Try

            For i = 0 To numOfFiles2DB - 1
                If My.Computer.FileSystem.FileExists(write_BufferDataFiles(i)) Then
                    fileExistFlag(i) = 1
                    msgStr &= "---- Current data file to be written : File No./Name= " & CStr(i + 1) & " / " & write_BufferDataFiles(i) & vbCrLf
                Else
                    fileExistFlag(i) = 0
                End If
            Next


            For i = 0 To numOfFiles2DB - 1
                ' Starts from -1, so after the sum the value is one less than the file count.
                CheckNumWritebufferFiles = CheckNumWritebufferFiles + fileExistFlag(i)
            Next
            ' Offsets the initial -1; an exception before this line returns -1 plus the flags
            ' summed so far.
            CheckNumWritebufferFiles += 1

            msgStr &= "Number of current data files to be written: " & CStr(CheckNumWritebufferFiles) & vbCrLf
            Exit Function

        Catch ex3 As Exception
            msgStr &= "Error: CheckNumWritebufferFiles function exception error." & vbCrLf
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Writes write-buffer file index 2 with a line of hi/lo tag names, a line of matching limit
    ''' values, then NONE and a blank line, so WriteBufferFile2DB treats every entry as a double and
    ''' finds no strings. Two outputs give names "H1,L1,H2,L2".
    ''' </summary>
    Public Function CreateFile4HiLo2DB() As Boolean
        CreateFile4HiLo2DB = False
        Dim i As Int32
        Dim j As Int32
        Dim nameStr As String
        Dim valueStr As String

        Try

            msgStr &= "--- CreateFile4HiLo2DB function: " & vbCrLf
            valueStr = ""
            nameStr = ""

            For i = 0 To NumApp
                msgStr &= "App no." & CStr(i + 1) & vbCrLf
                ' tagOprHi and tagOprLo are per output, and each output takes the limits of the
                ' input it names (OutMatchIn).
                For j = 0 To MdlInput(i).NumOut - 1
                    nameStr &= "," & MdlInput(i).tagOprHi(j) & "," & MdlInput(i).tagOprLo(j)
                    ' Limits come from the input matched by OutMatchIn, so an output's hi and lo
                    ' tags carry its source input's operating limits.
                    valueStr &= "," & MdlInput(i).OprHiLmt(MdlInput(i).OutMatchIn(j)) & "," & MdlInput(i).OprLoLmt(MdlInput(i).OutMatchIn(j))
                    msgStr &= "Hi & Lo tag/limits= " & MdlInput(i).tagOprHi(j) & "," & MdlInput(i).tagOprLo(j) & " / " & CStr(MdlInput(i).OprHiLmt(MdlInput(i).OutMatchIn(j))) & "," & CStr(MdlInput(i).OprLoLmt(MdlInput(i).OutMatchIn(j))) & vbCrLf
                Next
            Next

            ' Count 1 removes only the leading comma left by the append pattern.
            nameStr = Replace(nameStr, ",", "", 1, 1)
            valueStr = Replace(valueStr, ",", "", 1, 1)

            nameStr &= vbCrLf
            valueStr &= vbCrLf

            My.Computer.FileSystem.WriteAllText(write_BufferDataFiles(2), nameStr & valueStr & "NONE" & vbCrLf & vbCrLf, False, System.Text.Encoding.UTF8)

            CreateFile4HiLo2DB = True
            Exit Function

        Catch ex As Exception
            msgStr &= "Error: CreateFile4HiLo2DB function exception error." & vbCrLf
        End Try
    End Function


    ''' <summary>
    ''' Reads a four-line write-buffer file: double tag names, double values, string tag names,
    ''' string values, where a NONE line replaces a missing pair. Sends at most
    ''' webServiceMaxNumPointPerGrp of each kind, strings first, then either rewrites the file with
    ''' the unsent rest or deletes it.
    ''' </summary>
    Public Function WriteBufferFile2DB(ByVal fileNo As Integer) As Boolean
        WriteBufferFile2DB = False

        Dim n, i, j, k As Int32
        Dim dblNm, strNm, strFile As String
        Dim dblNames() As String = Nothing
        Dim strNames() As String = Nothing
        Dim dblValue() As Object = Nothing
        Dim strValue() As Object = Nothing
        Dim fileLine As String
        Dim remnateDbl As Int32 = 0
        Dim remnateStr As Int32 = 0
        Dim strBuffer() As String = Nothing
        Dim strBufferValue() As Object = Nothing
        Dim dblBuffer() As String = Nothing
        Dim dblBufferValue() As Object = Nothing
        Dim checkBlockStatus As String
        Dim leftNumDbl As Int32
        Dim leftNumStr As Int32
        Dim allLeftStr As String
        Dim dataSplit() As String
        Dim dblValueSplit() As String
        Dim bufferDataFileName As String = write_BufferDataFiles(fileNo)
        Dim lineData As String
     
        Try

            lineData = My.Computer.FileSystem.ReadAllText(bufferDataFileName)
            dataSplit = Split(lineData, vbCrLf)

            If UCase(dataSplit(0)) <> "NONE" Then
                dblNames = Split(dataSplit(0), ",")
                remnateDbl = UBound(dblNames) + 1
                ReDim dblValue(remnateDbl - 1)
                dblValueSplit = Split(dataSplit(1), ",")
                For i = 0 To remnateDbl - 1
                    dblValue(i) = CDbl(dblValueSplit(i))
                Next
            Else
                remnateDbl = 0
            End If

            If UCase(dataSplit(2)) <> "NONE" Then
                strNames = Split(dataSplit(2), ",")
                remnateStr = UBound(strNames) + 1
                strValue = Split(dataSplit(3), ",")
            Else
                remnateStr = 0
            End If

            msgStr &= "~~ Data file no. / name: " & CStr(i + 1) & " / " & bufferDataFileName & vbCrLf
            msgStr &= "number of dbl data / str data = " & CStr(remnateDbl) & " / " & CStr(remnateStr) & vbCrLf

            ' Caps this call's string block at the group limit; the remainder goes back into the
            ' file.
            If remnateStr > webServiceMaxNumPointPerGrp Then
                k = webServiceMaxNumPointPerGrp
            Else
                k = remnateStr
            End If
            leftNumStr = remnateStr - k
            If k > 0 Then
                ReDim strBuffer(k - 1)
                ReDim strBufferValue(k - 1)
                For i = 0 To k - 1
                    strBuffer(i) = strNames(i)
                    strBufferValue(i) = CStr(strValue(i))
                Next
            Else

            End If

            ' Same cap for doubles. With 700 doubles and a limit of 300, this call sends 300 and
            ' leaves 400.
            If remnateDbl > webServiceMaxNumPointPerGrp Then
                j = webServiceMaxNumPointPerGrp
            Else
                j = remnateDbl
            End If
            leftNumDbl = remnateDbl - j
            If j > 0 Then
                ReDim dblBuffer(j - 1)
                ReDim dblBufferValue(j - 1)
                For i = 0 To j - 1
                    dblBuffer(i) = dblNames(i)
                    dblBufferValue(i) = CDbl(dblValue(i))
                Next
            Else

            End If

            msgStr &= "number of send dbl data / left dbl data = " & CStr(j) & " / " & CStr(leftNumDbl) & vbCrLf
            msgStr &= "number of send str data / left str data = " & CStr(k) & " / " & CStr(leftNumStr) & vbCrLf

            If k > 0 Then

                checkBlockStatus = WebServiceClass.WriteRealTimeData(k, strBuffer, strBufferValue)

                ' On a failed write the function leaves the file untouched, so the next call sends
                ' the whole file again, including any block the service already accepted.
                If checkBlockStatus = "ok" Then
                Else
                    msgStr &= "Error: send STRING type data to DB from write-Buffer data file :" & bufferDataFileName & vbCrLf
                    Exit Function
                End If
                ' Pauses between web service writes.
                System.Threading.Thread.Sleep(sleepPeriod4WebserviceOperation)
            End If

            If j > 0 Then

                checkBlockStatus = WebServiceClass.WriteRealTimeData(j, dblBuffer, dblBufferValue)

                If checkBlockStatus = "ok" Then
                Else
                    msgStr &= "Error: send DOUBLE type data to DB from write-Buffer data file :" & bufferDataFileName & vbCrLf
                    Exit Function
                End If
                System.Threading.Thread.Sleep(sleepPeriod4WebserviceOperation)
            End If

            ' Rewrites the unsent tail in the same four-line format; in the 700-double case the
            ' next call sends 300 more and the third sends the last 100 and deletes the file.
            If leftNumDbl > 0 Or leftNumStr > 0 Then

                msgStr &= "Start rebuilding data file process." & vbCrLf

                allLeftStr = ""
                If leftNumDbl > 0 Then
                    fileLine = ""
                    For n = 0 To leftNumDbl - 1
                        fileLine &= "," & dblNames(j + n)
                    Next
                    fileLine &= vbCrLf
                    allLeftStr = Replace(fileLine, ",", "", 1, 1)

                    fileLine = ""
                    For n = 0 To leftNumDbl - 1
                        fileLine &= "," & CDbl(dblValue(j + n)).ToString("f5")
                    Next
                    fileLine &= vbCrLf
                    fileLine = Replace(fileLine, ",", "", 1, 1)
                    allLeftStr &= fileLine
                Else
                    allLeftStr = "NONE" & vbCrLf
                    allLeftStr &= vbCrLf
                End If

                If leftNumStr > 0 Then
                    fileLine = ""
                    For n = 0 To leftNumStr - 1
                        fileLine &= "," & strNames(k + n)
                    Next
                    fileLine &= vbCrLf
                    fileLine = Replace(fileLine, ",", "", 1, 1)
                    allLeftStr &= fileLine

                    fileLine = ""
                    For n = 0 To leftNumStr - 1
                        fileLine &= "," & strValue(k + n)
                    Next
                    fileLine &= vbCrLf
                    fileLine = Replace(fileLine, ",", "", 1, 1)
                    allLeftStr &= fileLine
                Else
                    allLeftStr &= "NONE" & vbCrLf
                    allLeftStr &= vbCrLf
                End If

                My.Computer.FileSystem.WriteAllText(bufferDataFileName, allLeftStr, False, System.Text.Encoding.UTF8)

                msgStr &= "Part of data was sent to DB. Rebuilding process completed." & vbCrLf

            Else
                ' Everything was sent, so the file is removed and its exist flag cleared.
                My.Computer.FileSystem.DeleteFile(bufferDataFileName)
                fileExistFlag(fileNo) = 0
            End If
            WriteBufferFile2DB = True
            Exit Function

        Catch ex As Exception
            msgStr &= "Error: WriteBufferFile2DB function exception error. filename is " & bufferDataFileName & vbCrLf
        End Try
    End Function

    ''' <summary>
    ''' Asks WebServiceClass to disconnect and logs the handle before and after; returns True only
    ''' when that call succeeds.
    ''' </summary>
    Public Function DisconnectWebService() As Boolean
        DisconnectWebService = False
        Dim lastHandle As UInt64
        Try
            msgStr &= "Start to disconnect Web service. m_DbCommHandle= " & WebServiceClass.m_DbCommHandle & " .  " & Now() & vbCrLf
            lastHandle = WebServiceClass.m_DbCommHandle

            If WebServiceClass.DisconnectWebService() Then
                msgStr &= "Web service server disconnected. m_DbCommHandle= " & lastHandle & " .  The handle was reset to " & WebServiceClass.m_DbCommHandle & " .  " & Now() & vbCrLf
            Else
                ' A zero handle is logged as already disconnected, but the function still returns
                ' False.
                If lastHandle = 0 Then
                    msgStr &= "Web service already disconnected. m_DbCommHandle= " & lastHandle & " .  " & Now() & vbCrLf
                Else
                    msgStr &= "Error: Web service disconnection FAILED. Try to restart web service server! m_DbCommHandle= " & lastHandle & " .  " & Now() & vbCrLf
                End If

                Exit Function
            End If

            DisconnectWebService = True

        Catch ex4 As Exception
            msgStr &= "Error: Disconnect Web service function Exception error." & vbCrLf
        End Try

    End Function

    ''' <summary>
    ''' Counts the attempt, then connects when the configured endpoint is unchanged, or updates the
    ''' stored endpoint and returns False when it changed so that a later call connects to the new
    ''' address.
    ''' </summary>
    Public Function ConnectWebService() As Boolean
        ConnectWebService = False
        Dim lastIP As String = ""

        EFC21ConnectCount += 1

        msgStr &= "Try to build connection of Web service: " & EFC21ConnectCount & " times. Current time: " & Now() & vbCrLf

        Try

            lastIP = WebServiceClass.endPointAddress

            If lastIP = "http://" & WebServiceClass.webServiceSvrIP & ":" & WebServiceClass.webServicePort.ToString Then
                'if url is not changed

                If WebServiceClass.ConnectWebService(WebServiceClass.webServiceSvrIP, WebServiceClass.webServiceDbCommSvrPort, WebServiceClass.webServicePort) Then
                    ' Waits the product of three WebServiceClass sleep factors after a successful
                    ' connect, before the handle is logged.
                    System.Threading.Thread.Sleep(WebServiceClass.sleepPeriod * WebServiceClass.factsOfSleepPeriod * WebServiceClass.factsOfSleep4Connect)
                    msgStr &= "Web service server connected. m_DbCommHandle= " & WebServiceClass.m_DbCommHandle & ". Svr IP=" & WebServiceClass.webServiceSvrIP & ". DB Port= " & WebServiceClass.webServiceDbCommSvrPort & ". Web service Port= " & WebServiceClass.webServicePort & ".  " & Now() & vbCrLf
                Else
                    msgStr &= "Error: Web service server NOT connected. Try to restart web service server! m_DbCommHandle= " & WebServiceClass.m_DbCommHandle & ". Svr IP=" & WebServiceClass.webServiceSvrIP & ". DB Port= " & WebServiceClass.webServiceDbCommSvrPort & ". Web service Port= " & WebServiceClass.webServicePort & ".  " & vbCrLf
                    Exit Function
                End If

            Else
                'if url has been changed.
                If WebServiceClass.UpdateEndPointAddress(WebServiceClass.webServiceSvrIP, WebServiceClass.webServicePort) Then
                    msgStr &= "Web service EndPointAddress has been changed to new: " & WebServiceClass.endPointAddress & " from old: " & lastIP & " in config file : " & AppDomain.CurrentDomain.SetupInformation.ConfigurationFile & vbCrLf & "Web service need to be reconnected!" & vbCrLf
                Else
                    msgStr &= "Error: Web service EndPointAddress has NOT been updated to " & WebServiceClass.endPointAddress & " in config file : " & AppDomain.CurrentDomain.SetupInformation.ConfigurationFile & vbCrLf & "Web service need to be reconnected!" & vbCrLf
                End If

                Exit Function
            End If

            ConnectWebService = True

        Catch ex4 As Exception
            msgStr &= "Error: Connect Web service function Exception error." & vbCrLf
        End Try

    End Function

    ''' <summary>
    ''' Maps a value beyond the operating band to an exponentially growing value. Inside the band,
    ''' or on an exception, PV is returned unchanged.
    ''' </summary>
    Public Function ExponentProcess(ByVal PV As Double, ByVal MdlNumber As Integer, ByVal InputNumber As Integer) As Double
        Dim RangeHP As Double
        Dim ReturnValue As Double = PV
        Dim InterVal As Double
        Dim HiLmt As Double
        Dim LoLmt As Double
        Dim Slope As Double = 0.1
        Dim BaseValue As Double = 1.2
        Dim HiLmt2 As Double
        Dim LoLmt2 As Double
        Dim Range As Double
        Dim Interval2 As Double
        Dim ExpValue As Double
        Dim MaxDP As Double = 50
        Dim BaseDP As Double = 2
        Dim ExpValue2 As Double
        Dim HiEng As Double

        HiLmt = MdlInput(MdlNumber).OprHiLmt(InputNumber)
        LoLmt = MdlInput(MdlNumber).OprLoLmt(InputNumber)

        Try
            ' Range is Hi - Lo when both limits are set; a high limit of 888888 or more or a low
            ' limit of -888888 or less is left out and the other limit's absolute value is used.
            Range = IIf(HiLmt < 888888 And LoLmt > -888888, Abs(HiLmt - LoLmt), IIf(HiLmt < 888888, Abs(HiLmt), Abs(LoLmt)))

            ' Keeps the divisions below away from zero when both limits are equal.
            If Range = 0 Then Range = 0.001

            ' Inflection points lie 10% of the range inside each limit; with Hi = 100 and Lo = 0
            ' they are 90 and 10.
            HiLmt2 = HiLmt - Slope * Range
            LoLmt2 = LoLmt + Slope * Range
            ' Uses the high inflection when the high limit is set, else the low one, else 0; in
            ' the example ExpValue = 90.
            ExpValue = Abs(IIf(HiLmt < 888888, HiLmt2, IIf(LoLmt > -888888, LoLmt2, 0)))


            ExpValue2 = 0
            ' ExpValue2 grows linearly from 2 at the inflection to 50 at the limit. PV = 95 gives
            ' 2 + 5 * 48 / 10 = 26; PV = 5 gives 2 + (-5) * 48 / (-10) = 26 as well.
            If PV >= HiLmt2 Then
                ExpValue2 = BaseDP + ((PV - HiLmt2) * (MaxDP - BaseDP)) / (HiLmt - HiLmt2)
            ElseIf PV <= LoLmt2 Then
                ExpValue2 = BaseDP + ((PV - LoLmt2) * (MaxDP - BaseDP)) / (LoLmt - LoLmt2)
            End If

            ' The cap keeps BaseValue ^ ExpValue2 bounded at 1.2 ^ 258.
            ExpValue2 = IIf(ExpValue2 > 258, 258, ExpValue2)
            RangeHP = 222 * ExpValue2 * BaseValue ^ (ExpValue2)
            If UCase(debugShowMsg) = "Y" Then msgStr &= "DEBUG INFO: exponent calc for Application name: " & MdlInput(MdlNumber).NameMdl & vbCrLf & "input no. , tag, OPR hi, OPR low, PV = " & CStr(InputNumber + 1) & " , " & MdlInput(MdlNumber).TagIn(InputNumber) & " , " & CStr(HiLmt) & " , " & CStr(LoLmt) & " , " & CStr(PV) & vbCrLf
            InterVal = RangeHP * ExpValue

            ' Uses strict comparisons, so PV exactly on an inflection point is returned as it is.
            ReturnValue = IIf(PV > HiLmt2, HiLmt2 + InterVal, IIf(PV < LoLmt2, LoLmt2 - InterVal, PV))

        Catch ex As Exception
            msgStr &= "ERROR: exponentprocess function has exception error." & vbCrLf & MdlInput(MdlNumber).NameMdl & "   / Tag name = " & MdlInput(MdlNumber).TagIn(InputNumber) & vbCrLf & "PV, Hi limit, Low limit, Range, Hi inflection, Low inflection = " & CStr(PV) & " , " & CStr(HiLmt) & " , " & CStr(LoLmt) & " , " & CStr(Range) & " , " & CStr(HiLmt2) & " , " & CStr(LoLmt2) & vbCrLf
        End Try

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Applies the rate-of-change check to an input's newest raw reading. Returns the library's
    ''' checked value, the raw reading when the check is disabled or after repeated alerts, and the
    ''' previous processed value on an error.
    ''' </summary>
    Public Function RocProcess(ByVal MdlNumber As Integer, ByVal InputNumber As Integer) As Double
        On Error GoTo L0
        Dim RocReturn1 As PMLib.PMReturn_Struct

        ' Default result if an error jumps to L0 before another value is assigned.
        RocProcess = MdlInput(MdlNumber).ValueProcessed(InputNumber, 0)

        If MdlInput(MdlNumber).EnableROC(InputNumber) = True Then
            ' Compares the newest reading (slot 0) with the previous one (slot 1) against the
            ' scaled up and down limits.
            RocReturn1 = PMDll.CheckROC(MdlInput(MdlNumber).ValueRaw(InputNumber, 0), _
                    MdlInput(MdlNumber).ValueRaw(InputNumber, 1), _
                    MdlInput(MdlNumber).RocUpLmt(InputNumber), _
                     MdlInput(MdlNumber).RocDwnLmt(InputNumber))

            RocProcess = RocReturn1.Retn1

            ' RetnFlag False means the check itself failed; state and counter are then left
            ' unchanged.
            If RocReturn1.RetnFlag = True Then

                MdlInput(MdlNumber).State(InputNumber) = MdlInput(MdlNumber).State(InputNumber) + RocReturn1.RetnSts
                If RocReturn1.RetnSts <> 0 Then
                    ' Starting from 0, alerts raise the counter to 1, 2, 3, 4; the fifth
                    ' consecutive alert finds it above 3, resets it and lets the raw reading
                    ' through.
                    If MdlInput(MdlNumber).RocCounter(InputNumber) > 3 Then
                        MdlInput(MdlNumber).RocCounter(InputNumber) = 0
                        RocProcess = MdlInput(MdlNumber).ValueRaw(InputNumber, 0)

                    Else
                        MdlInput(MdlNumber).RocCounter(InputNumber) = MdlInput(MdlNumber).RocCounter(InputNumber) + 1

                    End If

                    PMDll.WriteMsgFile(MsgFileName, "the " & CStr(MdlNumber + 1) & " th model(" & MdlInput(MdlNumber).NameMdl & "). the " & CStr(InputNumber + 1) & " th input(" & MdlInput(MdlNumber).TagIn(InputNumber) & ") ROC Alert: PV=" & CStr(MdlInput(MdlNumber).ValueRaw(InputNumber, 0)) & ", Last=" & CStr(MdlInput(MdlNumber).ValueRaw(InputNumber, 1)) & ", UP ROC=" & CStr(MdlInput(MdlNumber).RocUpLmt(InputNumber)) & ", DN ROC=" & CStr(MdlInput(MdlNumber).RocDwnLmt(InputNumber)) & ", ROC Dur=" & CStr(MdlInput(MdlNumber).RocDuration(InputNumber)) & ", counter=" & CStr(MdlInput(MdlNumber).RocCounter(InputNumber)) & ", After ROC Processd Val=" & CStr(RocProcess) & ", Sts=" & CStr(MdlInput(MdlNumber).State(InputNumber)))
                Else

                    ' A clean check restarts the consecutive-alert count.
                    MdlInput(MdlNumber).RocCounter(InputNumber) = 0
                End If
            Else

                PMDll.WriteMsgFile(MsgFileName, "Error: the " & CStr(MdlNumber) & " th model(" & MdlInput(MdlNumber).NameMdl & "). the " & CStr(InputNumber) & " th input(" & MdlInput(MdlNumber).TagIn(InputNumber) & ") ROC processing failed: PV=" & CStr(MdlInput(MdlNumber).ValueRaw(InputNumber, 0)) & ", Last=" & CStr(MdlInput(MdlNumber).ValueRaw(InputNumber, 1)) & ", UP ROC=" & CStr(MdlInput(MdlNumber).RocUpLmt(InputNumber)) & ", DN ROC=" & CStr(MdlInput(MdlNumber).RocDwnLmt(InputNumber)) & ", ROC Dur=" & CStr(MdlInput(MdlNumber).RocDuration(InputNumber)) & ", counter=" & CStr(MdlInput(MdlNumber).RocCounter(InputNumber)) & ", After ROC Processed Val=" & CStr(RocProcess) & ", Sts=" & CStr(MdlInput(MdlNumber).State(InputNumber)))
            End If

        Else

            ' With ROC disabled the newest raw reading passes through.
            RocProcess = MdlInput(MdlNumber).ValueRaw(InputNumber, 0)
        End If

        Exit Function


L0:
        PMDll.WriteMsgFile(MsgFileName, "Error: sub ROCProcess failed.")

    End Function

    ''' <summary>
    ''' Shifts each input's raw history up one slot and reads new values for all of the model's
    ''' input tags into slot 0.
    ''' </summary>
    Public Sub ReadMdlInput(ByVal MdlNumber As Integer)

        On Error GoTo L0
        Dim j As Integer, ReturnNum As Integer
        Dim RawValueTemp(MaxInputPerMdl) As Double

        For j = 0 To MdlInput(MdlNumber).NumInput - 1
            ' Preloading with the current readings means slot 0 receives whatever EFC21_GetData
            ' leaves in each buffer entry.
            RawValueTemp(j) = MdlInput(MdlNumber).ValueRaw(j, 0)
            ' Runs from the top slot downward so each value is copied before it is overwritten;
            ' slot 239's old value is dropped.
            For ReturnNum = MaxHistoryNum - 1 To 1 Step -1

                MdlInput(MdlNumber).ValueRaw(j, ReturnNum) = MdlInput(MdlNumber).ValueRaw(j, ReturnNum - 1)

            Next

        Next


        ' ReturnNum is reused here to hold the count returned by the read, which is logged below.
        ReturnNum = EFC21Dll.EFC21_GetData(MdlInput(MdlNumber).TagIn, MdlInput(MdlNumber).NumInput, RawValueTemp, RemoteSvrIP, RemoteSvrPort, LocalIP, LocalPort, FirstRun, TimerCounter)

        For j = 0 To MdlInput(MdlNumber).NumInput - 1
            MdlInput(MdlNumber).ValueRaw(j, 0) = RawValueTemp(j)
        Next

        PMDll.WriteMsgFile(MsgFileName, "Read value for APP number/Input number/Actual read input number : " & CStr(MdlNumber) & "/" & CStr(MdlInput(MdlNumber).NumInput) & "/" & CStr(ReturnNum))
        Exit Sub

L0:

        PMDll.WriteMsgFile(MsgFileName, "Error: Read value for APP number/Input number/Actual read input number : " & CStr(MdlNumber) & "/" & CStr(MdlInput(MdlNumber).NumInput) & "/" & CStr(ReturnNum))

    End Sub

    ''' <summary>
    ''' Applies at most one filter to TempVal, chosen in the order low-pass, WMA, high-pass by which
    ''' setting is positive; with none set, TempVal is returned unchanged.
    ''' </summary>
    Public Function LpWmaHpProcess(ByVal MdlNumber As Integer, ByVal InputNumber As Integer, ByVal TempVal As Double) As Double
        On Error GoTo L0
        Dim j As Integer
        Dim ReturnLpWmaHp As PMLib.PMReturn_Struct

        LpWmaHpProcess = TempVal
        Dim ttWeight(MaxHistoryNum) As Double
        Dim ttValue(MaxHistoryNum) As Double

        'Low Pass filter
        If MdlInput(MdlNumber).AlfaLP(InputNumber) > 0 Then
            'following filter change LP value --------------
            ReturnLpWmaHp = PMDll.FilterLP(TempVal, _
                                       MdlInput(MdlNumber).ValueProcessed(InputNumber, 0), _
                                       MdlInput(MdlNumber).AlfaLP(InputNumber))
            TempVal = ReturnLpWmaHp.Retn1

        ElseIf MdlInput(MdlNumber).WmaTime(InputNumber) > 0 Then
            'WMA filter
            'following WMA change tempval value ------------
            For j = 0 To MaxHistoryNum - 1
                ' The WMA uses the raw history with slot 0 replaced by the value being filtered,
                ' weighted by the input's WmaWeight row.
                ttValue(j) = MdlInput(MdlNumber).ValueRaw(InputNumber, j)
                ttWeight(j) = MdlInput(MdlNumber).WmaWeight(InputNumber, j)
            Next
            ttValue(0) = TempVal
            ReturnLpWmaHp = PMDll.FilterWma(ttWeight, ttValue, MdlInput(MdlNumber).WmaTime(InputNumber))
            TempVal = ReturnLpWmaHp.Retn1
        ElseIf MdlInput(MdlNumber).AlfaHP(InputNumber) > 0 Then
            '*****HP****** prefilter, by AlfaHP changing
            ReturnLpWmaHp = PMDll.FilterHP(TempVal, MdlInput(MdlNumber).ValueRaw(InputNumber, 1), _
                          MdlInput(MdlNumber).ValueProcessed(InputNumber, 0), MdlInput(MdlNumber).AlfaHP(InputNumber))
            TempVal = ReturnLpWmaHp.Retn1
        End If

        LpWmaHpProcess = TempVal
        Exit Function
L0:
        PMDll.WriteMsgFile(MsgFileName, "Error: sub LpWmaHpProcess failed.")
    End Function

    ''' <summary>
    ''' When the EFC21 link reports disconnected, disconnects and reconnects once; a connected link
    ''' resets EFC21ConnectCount.
    ''' </summary>
    Public Sub CheckEFC21Connect()

        On Error GoTo L0
        If EFC21Dll.EFC21_GetConnectStatus() = False Then
            msgStr &= "Error:EforceCon Svr is not connected. Try times=" & CStr(EFC21ConnectCount) & vbCrLf

            EFC21Dll.EFC21_Disconnect()
            If EFC21Dll.EFC21_Connect(RemoteSvrIP, RemoteSvrPort, LocalIP, LocalPort, FirstRun, TimerCounter) > 0 Then
                msgStr &= "Found EforceCon Svr and connecting." & vbCrLf
            Else
                msgStr &= "Error: Connect to EforceCon Svr failed: " & RemoteSvrIP & vbCrLf
            End If
        Else
            EFC21ConnectCount = 0
        End If

        Exit Sub

L0:
        msgStr &= "Error: sub CheckEFC21Connect failed." & vbCrLf

    End Sub

    ''' <summary>
    ''' Linear search over the model's input tags; returns the first matching index or -1, so a
    ''' duplicate tag maps to its first occurrence.
    ''' </summary>
    Public Function SearchInputNo(ByVal TagName As String, ByVal AppNo As Integer) As Integer
        SearchInputNo = -1
        Dim inIndex As Integer

        Do While inIndex < MdlInput(AppNo).NumInput
            If TagName = MdlInput(AppNo).TagIn(inIndex) Then
                SearchInputNo = inIndex
                Exit Do
            End If

            inIndex = inIndex + 1
        Loop

    End Function

    Public Function ReadCfg() As Boolean
        On Error GoTo L1
        Dim CfgNum, tmpNum As Integer
        Dim Buffer As String
        Dim cfgFilePartString As String
        Dim CfgDataArray() As String
        Dim EnterValueTmp As String
        Dim fileNames() As String
        Dim eachFile As String
        Dim FileName As String
        Dim sigInputInfo() As String
        Dim modelInfo() As String
        Dim incount, outcount, incount1, outcount1 As Integer
        Dim cfgFileNo() As Integer
        Dim rocLmtFactor As Double

        ReadCfg = False

        ' FreeFile gives an unused file number; the file is opened exclusively while it is read.
        CfgNum = FreeFile()

        FileOpen(CfgNum, CfgFileName, OpenMode.Input, OpenAccess.Read, OpenShare.LockReadWrite)

        ' to get line 1 [general]
        Buffer = LineInput(CfgNum)
        ' to get line 2 update flag
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")

        ' UPDATE=F means nothing changed since the last rewrite, so the file is closed and False
        ' is returned without touching current settings.
        If CfgDataArray(1) = "F" Then
            ReDim cfgFileNo(0)
            cfgFileNo(0) = CfgNum
            FileClose(cfgFileNo)
            Exit Function
        Else
            msgStr &= "Updating setting para from Cfg file " & CfgFileName & vbCrLf

           
            'delete all tmp file
            For Each eachFile In My.Computer.FileSystem.GetFiles( _
                            binPath, FileIO.SearchOption.SearchTopLevelOnly, "*.tmp")

                My.Computer.FileSystem.DeleteFile(eachFile)

            Next

        End If

        ' to get update rate
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        ' The header lines are read in fixed order, value after the first "="; a missing or
        ' reordered line shifts every later setting.
        UpdateCfgRate = CfgDataArray(1)

        ' to get enable/disable debug
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        EnableDebug = If(CfgDataArray(1) = "T", 1, 0)

        ' to get remote server IP
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        RemoteSvrIP = CfgDataArray(1)

        ' to get remote server port for EFC2.1
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        RemoteSvrPort = CfgDataArray(1)

        ' to get local IP
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        LocalIP = CfgDataArray(1)
        ' LocalIP is replaced by a fixed address after being read.
        LocalIP = "1.1.1.1"

        ' to get local port
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        LocalPort = CfgDataArray(1)

        ' GALLENEX web service server port number
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        gallenexWebServiceSvrPort = CfgDataArray(1)

        '   to get web servce block data size factor
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        webServiceDataBlockSizeFactor = CfgDataArray(1)

        ' Example: a factor of 1.5 on a batch size of 200 gives a group limit of 300 tags.
        webServiceMaxNumPointPerGrp = CInt(webServiceDataBlockSizeFactor * WebServiceClass.maxNumBatchTag)

        '   to get data scan rate factor for scanning group read by web service ---------------------
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        webServiceScanFactor = CfgDataArray(1)

        ' With a factor of 5 and TimerInterval 3000 this gives CInt(1.67) = 2 cycles.
        scanCycleNum = CInt(webServiceScanFactor * sleepPeriod4WebserviceOperation / TimerInterval)

        scanCycleNum = IIf(scanCycleNum <= 0, 1, scanCycleNum)

        ' node 15
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        connectionMode = CfgDataArray(1)

        ' node 16
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        sparePar15 = CfgDataArray(1)

        ' node 17
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        sparePar16 = CfgDataArray(1)

        ' node 18
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        sparePar17 = CfgDataArray(1)

        ' node 19
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        sparePar18 = CfgDataArray(1)

        ' node 20
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        sparePar19 = CfgDataArray(1)

        ' node 21
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        sparePar20 = CfgDataArray(1)

        ' node 22
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        sparePar21 = CfgDataArray(1)

        ' node 22
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        sparePar22 = CfgDataArray(1)


        ' node 22
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        sparePar23 = CfgDataArray(1)

        ' node 22
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        sparePar24 = CfgDataArray(1)

        ' node 22
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        sparePar25 = CfgDataArray(1)


        ' node 22
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        sparePar26 = CfgDataArray(1)


        ' node 22
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        sparePar27 = CfgDataArray(1)

        ' node 22
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        sparePar28 = CfgDataArray(1)

        ' node 22
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        sparePar29 = CfgDataArray(1)


        ' node 22
        Buffer = LineInput(CfgNum)
        CfgDataArray = Split(Buffer, "=")
        debugShowMsg = CfgDataArray(1)


        ' Minutes become timer cycles: 10 minutes at 3000 ms gives 10 * 60000 / 3000 = 200 cycles.
        UpdateCfgRate = CInt(UpdateCfgRate * 60000 / TimerInterval) ' it is minute interval and conver it to cycle number

        UpdateCfgRate = IIf(UpdateCfgRate < 1, 1, UpdateCfgRate)
        ' Models are counted from -1 so the first [MODEL] header becomes index 0.
        NumApp = -1

        Do While EOF(CfgNum) = False

            Buffer = LineInput(CfgNum)
            If Buffer = "[MODEL]" Then
                NumApp = NumApp + 1
                ' Every model needs RemoteSvrIP to equal the licensed IP; otherwise loading stops
                ' with False.
                If RemoteSvrIP <> CustomerInfo.LicenseIP Then
                    msgStr &= "Warning: The license is only for GALLENEX end-user！" & vbCrLf & "警告:本授权仅供APM使用！其它用户请合法获取您的授权。" & vbCrLf
                    FileClose(CfgNum)
                    Exit Function
                End If

                ' NumApp is tested after the increment, so at most MaxMdlNum - 1 models load.
                If NumApp >= CustomerInfo.MaxMdlNum - 1 Then
                    msgStr &= "Warning: Total number of applications is over limit (" & CustomerInfo.MaxMdlNum & ")." & vbCrLf & "警告:在线应用已经超过授权数量(" & CustomerInfo.MaxMdlNum & ")。" & vbCrLf
                    FileClose(CfgNum)
                    Exit Function
                End If
                Buffer = LineInput(CfgNum)

                CfgDataArray = Split(Buffer, "=")

                ' A model block ends at the first blank line; each Case reads the next line itself
                ' before the loop tests again.
                While Buffer <> ""

                    Select Case CfgDataArray(0)

                        Case "NAME"

                            MdlInput(NumApp).NameMdl = CfgDataArray(1)
                            ' Example: NAME=A_B gives mdlTagHead "A\B_".
                            MdlInput(NumApp).mdlTagHead = Replace(MdlInput(NumApp).NameMdl, "_", "\") & "_"

                            Buffer = LineInput(CfgNum)
                            CfgDataArray = Split(Buffer, "=")

                        Case "SCAN_RATE"

                            MdlInput(NumApp).ScanRate = CfgDataArray(1)
                            Buffer = LineInput(CfgNum)
                            CfgDataArray = Split(Buffer, "=")


                        Case "OFFSET"

                            MdlInput(NumApp).ScanOffset = CfgDataArray(1)
                            Buffer = LineInput(CfgNum)
                            CfgDataArray = Split(Buffer, "=")

                        Case "INPUT_NO"

                            MdlInput(NumApp).NumInput = CfgDataArray(1)

                            ' ReDim clears any values kept from an earlier load.
                            ReDim MdlInput(NumApp).TagIn(MdlInput(NumApp).NumInput)
                            ReDim MdlInput(NumApp).EnableROC(MdlInput(NumApp).NumInput)
                            ReDim MdlInput(NumApp).EnableOprLmt(MdlInput(NumApp).NumInput)
                            ReDim MdlInput(NumApp).EnableStandardization(MdlInput(NumApp).NumInput)
                            ReDim MdlInput(NumApp).RocUpLmt(MdlInput(NumApp).NumInput)
                            ReDim MdlInput(NumApp).RocDwnLmt(MdlInput(NumApp).NumInput)
                            ReDim MdlInput(NumApp).RocCounter(MdlInput(NumApp).NumInput)
                            ReDim MdlInput(NumApp).RocDuration(MdlInput(NumApp).NumInput)
                            ReDim MdlInput(NumApp).EngHiLmt(MdlInput(NumApp).NumInput)
                            ReDim MdlInput(NumApp).EngLoLmt(MdlInput(NumApp).NumInput)
                            ReDim MdlInput(NumApp).OprHiLmt(MdlInput(NumApp).NumInput)
                            ReDim MdlInput(NumApp).OprLoLmt(MdlInput(NumApp).NumInput)
                            ReDim MdlInput(NumApp).DelayTime(MdlInput(NumApp).NumInput)
                            ReDim MdlInput(NumApp).AlfaLP(MdlInput(NumApp).NumInput)
                            ReDim MdlInput(NumApp).AlfaHP(MdlInput(NumApp).NumInput)
                            ReDim MdlInput(NumApp).WmaTime(MdlInput(NumApp).NumInput)
                            ReDim MdlInput(NumApp).MaxWmaWeight(MdlInput(NumApp).NumInput)
                            ReDim MdlInput(NumApp).MinWmaWeight(MdlInput(NumApp).NumInput)

                            ReDim MdlInput(NumApp).WmaWeight(MdlInput(NumApp).NumInput, MaxHistoryNum)
                            ReDim MdlInput(NumApp).ValueRaw(MdlInput(NumApp).NumInput, MaxHistoryNum)
                            ReDim MdlInput(NumApp).ValueProcessed(MdlInput(NumApp).NumInput, MaxHistoryNum)
                            ReDim MdlInput(NumApp).State(MdlInput(NumApp).NumInput)

                            Buffer = LineInput(CfgNum)
                            CfgDataArray = Split(Buffer, "=")

                        Case "OUTPUT_NO"

                            MdlInput(NumApp).NumOut = CfgDataArray(1)

                            ReDim MdlInput(NumApp).TagOut(MdlInput(NumApp).NumOut)
                            ReDim MdlInput(NumApp).ValueOut(MdlInput(NumApp).NumOut)
                            ReDim MdlInput(NumApp).RawValueOut(MdlInput(NumApp).NumOut)
                            ReDim MdlInput(NumApp).OutMatchIn(MdlInput(NumApp).NumOut)
                            ReDim MdlInput(NumApp).tagOprHi(MdlInput(NumApp).NumOut)
                            ReDim MdlInput(NumApp).tagOprLo(MdlInput(NumApp).NumOut)

                            Buffer = LineInput(CfgNum)
                            CfgDataArray = Split(Buffer, "=")

                        Case "IN1"
                            For incount = 0 To MdlInput(NumApp).NumInput - 1
                                ' Fields by position: 0 tag, 2 ROC enable, 3 up, 4 down, 5
                                ' duration, 7 and 8 engineering hi/lo, 9 limit enable, 10 and 11
                                ' operating hi/lo, 13 standardization, 15 delay, 17 LP alpha, 19
                                ' HP alpha, 21 WMA length, 22 and 23 max/min weight; the other
                                ' positions hold labels.
                                sigInputInfo = Split(CfgDataArray(1), ",")

                                MdlInput(NumApp).TagIn(incount) = sigInputInfo(0)
                                MdlInput(NumApp).EnableROC(incount) = If(sigInputInfo(2) = "T", 1, 0)
                                ' With webServiceScanFactor 5 the factor is 5/60, so a ROC limit
                                ' of 12 is stored as 1.
                                rocLmtFactor = webServiceScanFactor / 60  ' roc limit factor

                                MdlInput(NumApp).RocUpLmt(incount) = CDbl(sigInputInfo(3)) * rocLmtFactor
                                MdlInput(NumApp).RocDwnLmt(incount) = CDbl(sigInputInfo(4)) * rocLmtFactor
                                MdlInput(NumApp).RocDuration(incount) = CInt(sigInputInfo(5))
                                MdlInput(NumApp).EngHiLmt(incount) = CDbl(sigInputInfo(7))
                                MdlInput(NumApp).EngLoLmt(incount) = CDbl(sigInputInfo(8))
                                MdlInput(NumApp).EnableOprLmt(incount) = sigInputInfo(9)
                                MdlInput(NumApp).OprHiLmt(incount) = CDbl(sigInputInfo(10))
                                MdlInput(NumApp).OprLoLmt(incount) = CDbl(sigInputInfo(11))
                                MdlInput(NumApp).EnableStandardization(incount) = If(sigInputInfo(13) = "T", 1, 0)
                                ' Delay of 60 at factor 5/60 becomes 5 slots; anything above 239
                                ' is capped to 239.
                                MdlInput(NumApp).DelayTime(incount) = IIf(CInt(CDbl(sigInputInfo(15)) * rocLmtFactor) > MaxHistoryNum - 1, MaxHistoryNum - 1, CInt(CDbl(sigInputInfo(15)) * rocLmtFactor))
                                MdlInput(NumApp).AlfaLP(incount) = CDbl(sigInputInfo(17))
                                MdlInput(NumApp).AlfaHP(incount) = CDbl(sigInputInfo(19))
                                MdlInput(NumApp).WmaTime(incount) = IIf(CInt(CDbl(sigInputInfo(21)) * rocLmtFactor) > MaxHistoryNum - 1, MaxHistoryNum - 1, CInt(CDbl(sigInputInfo(21)) * rocLmtFactor))
                                MdlInput(NumApp).MaxWmaWeight(incount) = CDbl(sigInputInfo(22))
                                MdlInput(NumApp).MinWmaWeight(incount) = CDbl(sigInputInfo(23))

                                'initialize the value
                                rocLmtFactor = (MdlInput(NumApp).MaxWmaWeight(incount) - MdlInput(NumApp).MinWmaWeight(incount)) / (MdlInput(NumApp).WmaTime(incount) + 0.0001)

                                For incount1 = 0 To MdlInput(NumApp).WmaTime(incount) - 1
                                    MdlInput(NumApp).WmaWeight(incount, incount1) = MdlInput(NumApp).MaxWmaWeight(incount) - rocLmtFactor * incount1
                                Next

                                MdlInput(NumApp).WmaWeight(incount, MdlInput(NumApp).WmaTime(incount)) = MdlInput(NumApp).MinWmaWeight(incount)


                                ' The loop reads the next line itself, so the input lines must
                                ' follow one another; only the first line's key must be IN1.
                                Buffer = LineInput(CfgNum)

                                CfgDataArray = Split(Buffer, "=")
                                sigInputInfo = Split(CfgDataArray(1), ",")
                            Next


                        Case "OUT1"

                            For outcount = 0 To MdlInput(NumApp).NumOut - 1
                                ' Output lines hold input tag names, so the INPUT_NO and IN lines
                                ' must come before them.
                                tmpNum = SearchInputNo(CfgDataArray(1), NumApp)
                                If tmpNum < 0 Then
                                    msgStr &= "Error: Can't find no. " & CStr(outcount + 1) & " output tag name of Model " & MdlInput(NumApp).NameMdl & vbCrLf
                                    FileClose(CfgNum)
                                    Exit Function
                                End If

                                MdlInput(NumApp).TagOut(outcount) = CfgDataArray(1)
                                MdlInput(NumApp).OutMatchIn(outcount) = tmpNum


                                Buffer = LineInput(CfgNum)

                                CfgDataArray = Split(Buffer, "=")
                            Next

                    End Select

                End While
                msgStr &= "No of App=" & CStr(NumApp + 1) & ". APP Name=" & MdlInput(NumApp).NameMdl & ". No of input=" & CStr(MdlInput(NumApp).NumInput) & ". No of output=" & CStr(MdlInput(NumApp).NumOut) & vbCrLf
            End If
        Loop

        ReDim cfgFileNo(0)
        cfgFileNo(0) = CfgNum
        ' The rewrite below replaces the whole file using the values just parsed.
        FileClose(cfgFileNo)

        '=========================================================
        msgStr &= "Re-writing Cfg file. " & CfgFileName & vbCrLf
        CfgNum = FreeFile()
        FileOpen(CfgNum, CfgFileName, OpenMode.Output, OpenAccess.Write, OpenShare.LockReadWrite)


        'write everything from data engine cfg file
        PrintLine(CfgNum, "[GENERAL]")
        ' Writes UPDATE=F so the next ReadCfg call skips reloading until the flag is edited.
        PrintLine(CfgNum, "UPDATE=F")
        ' Turns cycles back into minutes: 200 * 3000 / 1000 / 60 = 10.
        PrintLine(CfgNum, "UPDATE_RATE=" & CInt(UpdateCfgRate * TimerInterval / 1000 / 60))
        PrintLine(CfgNum, "DEBUG=" & If(EnableDebug, "T", "F"))
        PrintLine(CfgNum, "REMOTESERVERIP=" & RemoteSvrIP)
        PrintLine(CfgNum, "REMOTESERVERPORT=" & CStr(RemoteSvrPort))
        PrintLine(CfgNum, "LOCALIP=" & LocalIP)
        ' The local port is always written as 2006, whatever value was read.
        PrintLine(CfgNum, "LOCALPORT=" & "2006")
        PrintLine(CfgNum, "WEBSERVICESVRPORT=" & CStr(gallenexWebServiceSvrPort))

        PrintLine(CfgNum, "WEBSERVICESPEEDUP=" & CStr(webServiceDataBlockSizeFactor))
        PrintLine(CfgNum, "WEBSERVICESCANCOE=" & CStr(webServiceScanFactor))

        PrintLine(CfgNum, "connectionMode=" & connectionMode.ToString)
        PrintLine(CfgNum, "sparePara15=" & sparePar15)
        PrintLine(CfgNum, "sparePara16=" & sparePar16)
        PrintLine(CfgNum, "sparePara17=" & sparePar17)
        PrintLine(CfgNum, "sparePara18=" & sparePar18)
        PrintLine(CfgNum, "sparePara19=" & sparePar19)
        PrintLine(CfgNum, "sparePara20=" & sparePar20)

        PrintLine(CfgNum, "sparePara21=" & sparePar21)
        PrintLine(CfgNum, "sparePara22=" & sparePar22)
        PrintLine(CfgNum, "sparePara23=" & sparePar23)
        PrintLine(CfgNum, "sparePara24=" & sparePar24)
        PrintLine(CfgNum, "sparePara25=" & sparePar25)
        PrintLine(CfgNum, "sparePara26=" & sparePar26)
        PrintLine(CfgNum, "sparePara27=" & sparePar27)
        PrintLine(CfgNum, "sparePara28=" & sparePar28)
        PrintLine(CfgNum, "sparePara29=" & sparePar29)

        PrintLine(CfgNum, "debugShowMsg=" & debugShowMsg)


        For tmpNum = 0 To NumApp

            PrintLine(CfgNum, "")
            PrintLine(CfgNum, "")
            PrintLine(CfgNum, "[MODEL]")
            PrintLine(CfgNum, "NAME=" & MdlInput(tmpNum).NameMdl)
            PrintLine(CfgNum, "SCAN_RATE=" & MdlInput(tmpNum).ScanRate)
            PrintLine(CfgNum, "OFFSET=" & MdlInput(tmpNum).ScanOffset)

            PrintLine(CfgNum, "INPUT_NO=" & MdlInput(tmpNum).NumInput)


            PrintLine(CfgNum, "OUTPUT_NO=" & MdlInput(tmpNum).NumOut)

            For incount1 = 0 To MdlInput(tmpNum).NumInput - 1

                ' Rebuilds the input line with the same field positions the reader uses, labels
                ' included, dividing the scaled values by the factor to restore file units.
                Buffer = MdlInput(tmpNum).TagIn(incount1) & ",ROC,"
                Buffer &= If(MdlInput(tmpNum).EnableROC(incount1), "T", "F") & ","
                rocLmtFactor = webServiceScanFactor / 60  ' roc limit factor
                Buffer &= MdlInput(tmpNum).RocUpLmt(incount1) / rocLmtFactor & "," & _
                MdlInput(tmpNum).RocDwnLmt(incount1) / rocLmtFactor & "," & _
                MdlInput(tmpNum).RocDuration(incount1) & ",LIMIT,"
                Buffer &= MdlInput(tmpNum).EngHiLmt(incount1) & "," & MdlInput(tmpNum).EngLoLmt(incount1) & "," & _
                MdlInput(tmpNum).EnableOprLmt(incount1) & "," & _
                MdlInput(tmpNum).OprHiLmt(incount1) & "," & MdlInput(tmpNum).OprLoLmt(incount1) & ",STD,"
                Buffer &= If(MdlInput(tmpNum).EnableStandardization(incount1), "T", "F") & ",DELAY,"
                Buffer &= MdlInput(tmpNum).DelayTime(incount1) / rocLmtFactor & _
                ",LP," & MdlInput(tmpNum).AlfaLP(incount1) & ",HP," & MdlInput(tmpNum).AlfaHP(incount1) & _
                ",WMA," & MdlInput(tmpNum).WmaTime(incount1) / rocLmtFactor & "," & _
                MdlInput(tmpNum).MaxWmaWeight(incount1) & "," & MdlInput(tmpNum).MinWmaWeight(incount1)
                PrintLine(CfgNum, "IN" & CStr(incount1 + 1) & "=" & Buffer)
            Next

            For incount1 = 0 To MdlInput(tmpNum).NumOut - 1
                ' Writes each output as the tag of its matched input, which is the same name as
                ' TagOut.
                PrintLine(CfgNum, "OUT" & CStr(incount1 + 1) & "=" & MdlInput(tmpNum).TagIn(MdlInput(tmpNum).OutMatchIn(incount1)))

            Next

        Next

        PrintLine(CfgNum, "")
        PrintLine(CfgNum, "")
        PrintLine(CfgNum, "")

        PrintLine(CfgNum, "[END]")

        ReDim cfgFileNo(0)
        cfgFileNo(0) = CfgNum
        FileClose(cfgFileNo)

        msgStr &= "Building scan group for data read by web service" & vbCrLf
        ' for all mdl, to add some debug tagName for debug
        For tmpNum = 0 To NumApp

            ' Debug tag names must be set before BuildTagDataArray copies them into webTagArray.
            MdlInput(tmpNum).tagDebugFlag = MdlInput(tmpNum).mdlTagHead & "STATUS.LL"

            For incount1 = 0 To MdlInput(tmpNum).NumOut - 1
                MdlInput(tmpNum).tagOprHi(incount1) = MdlInput(tmpNum).mdlTagHead & "INPUT" & (incount1 + 1).ToString & ".H5"
                MdlInput(tmpNum).tagOprLo(incount1) = MdlInput(tmpNum).mdlTagHead & "INPUT" & (incount1 + 1).ToString & ".H4"
            Next

        Next

        '~~~ build the data block from here ------------------
        If BuildTagDataArray() = False Then
            msgStr &= "Error: Build read tag array failed in read cfg process. " & vbCrLf
            GoTo L1
        End If

        ' additional 8 data for 4 services use -------
        For tmpNum = 0 To NumApp
            ' Sized after the scan groups are built; SaveAllBufferData needs array4Engine in
            ' place.
            ReDim MdlInput(tmpNum).array4Engine(numDataInLineOthers4Engine)
            ReDim MdlInput(tmpNum).array4Expert(numDataInLineOthers4Expert)
            ReDim MdlInput(tmpNum).array4Rate(numDataInLineOthers4Rate)
            ReDim MdlInput(tmpNum).array4Simu(numDataInLineOthers4Simu)

        Next

        initialCompleteFlag = False
        scanPoint = 0

        ' create upper & lower limit files
        If CreateFile4HiLo2DB() Then
            msgStr &= "Create High & Low limits setting file for Debug mode succeed." & vbCrLf
        Else
            msgStr &= "Error: Create High & Low limits setting file for Debug mode failed." & vbCrLf
            GoTo L1
        End If
        ' to kick off first data collection
        pauseProcessing = False

        msgStr &= "Update setting para from datacollect cfg file succeed." & vbCrLf
        ReadCfg = True

        Exit Function


' Shared error exit; it logs the last model index and counters and closes the file number held in
' CfgNum.
L1:
        msgStr &= "Error: Read cfg function failed. " &
                vbCrLf & "Error: APP No.=" & CStr(NumApp + 1) & "/Input No.=" & CStr(MdlInput(NumApp).NumInput) & "/Output No.=" & CStr(MdlInput(NumApp).NumOut) & "/current input no.=" & CStr(incount) &
                "/current out no.=" & CStr(outcount) & vbCrLf
        ReDim cfgFileNo(0)
        cfgFileNo(0) = CfgNum
        FileClose(cfgFileNo)
        Exit Function
    End Function

    ''' <summary>
    ''' Creates APP and DB folders in the parent of the program folder. For "C:\PM\BIN\" the split
    ''' gives "C:", "PM", "BIN" and an empty last item, so the loop keeps "C:\PM\" and creates
    ''' C:\PM\APP and C:\PM\DB.
    ''' </summary>
    Public Function CreateRootDir() As Boolean ' to create APP & DB directory under current PGE directory
        On Error GoTo L0
        CreateRootDir = False
        Dim tempstr() As String
        Dim ii As Integer
        Dim PmPath As String = ""
        Dim DBPath As String = ""

        tempstr = Split(binPath, IO.Path.DirectorySeparatorChar)
        For ii = 0 To UBound(tempstr) - 2
            PmPath &= tempstr(ii) & IO.Path.DirectorySeparatorChar
        Next

        DBPath = PmPath & "DB"
        PmPath &= "APP"

        If Not My.Computer.FileSystem.DirectoryExists(PmPath) Then
            My.Computer.FileSystem.CreateDirectory(PmPath)
        End If
        If Not My.Computer.FileSystem.DirectoryExists(DBPath) Then
            My.Computer.FileSystem.CreateDirectory(DBPath)
        End If

        CreateRootDir = True
        Exit Function
L0:
    End Function
    ''' <summary>
    ''' Uses the same parent folder as CreateRootDir and creates MDL, DataSrc and Output under
    ''' APP\&lt;model name&gt; for each loaded model, storing the last two paths in the model
    ''' record.
    ''' </summary>
    Public Function CreateDir4PPII() As Boolean ' to create APP file/directories under app folder for each APP
        CreateDir4PPII = False
        Dim ii As Integer
        Dim PmPath As String
        Dim appPath As String
        Dim tempstr() As String
        Dim MdlNumber As Integer

        Try

            PmPath = ""
            tempstr = Split(binPath, IO.Path.DirectorySeparatorChar)
            For ii = 0 To UBound(tempstr) - 2
                PmPath &= tempstr(ii) & IO.Path.DirectorySeparatorChar
            Next

            For MdlNumber = 0 To NumApp
                appPath = PmPath & "APP\" & MdlInput(MdlNumber).NameMdl & "\MDL"
                If Not My.Computer.FileSystem.DirectoryExists(appPath) Then
                    My.Computer.FileSystem.CreateDirectory(appPath)
                End If
                MdlInput(MdlNumber).PathDataSrc = PmPath & "APP\" & MdlInput(MdlNumber).NameMdl & "\DataSrc"
                If Not My.Computer.FileSystem.DirectoryExists(MdlInput(MdlNumber).PathDataSrc) Then
                    My.Computer.FileSystem.CreateDirectory(MdlInput(MdlNumber).PathDataSrc)
                End If

                MdlInput(MdlNumber).PathOutput = PmPath & "APP\" & MdlInput(MdlNumber).NameMdl & "\Output"
                If Not My.Computer.FileSystem.DirectoryExists(MdlInput(MdlNumber).PathOutput) Then
                    My.Computer.FileSystem.CreateDirectory(MdlInput(MdlNumber).PathOutput)
                End If
            Next
            CreateDir4PPII = True
            Exit Function

        Catch ex4 As Exception
            msgStr &= "Error: Create directory Function exception error." & vbCrLf
        End Try

    End Function

End Module
