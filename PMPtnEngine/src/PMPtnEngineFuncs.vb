''' <summary>
''' Holds the shared state and routines of a pattern-monitoring engine that serves several units,
''' each with its own set of apps (models). ReadCfg loads the engine cfg file and, through
''' ReadMdlCfg, each app's .mdl file, then sets global roles and builds the write-buffer tag lists.
''' ReadBufferFile takes fresh values from a read-buffer file. PCA_calc projects each app onto three
''' coordinates, Contrbt_calc ranks input contributions, SetMdlSts and SetSysSts derive app and unit
''' status, and CreateWritebufferFile hands the results back through a write-buffer file. All
''' routines share the Mdls and Units arrays, and most catch their own errors and append a message
''' to msgStr instead of raising.
''' </summary>
Module PMPtnEngineFuncs
    'Filename : PMPtnEngine.vbproj
    'Description : Case Based Pattern Monitoring Calculation Engine
    'Created date : 06/04/2013
    'Final updated date:06/14/2019

    '注意，注意，注意!!!
    '本版本是连续监控功能升级版，用于一次后台服务控制多机组工况
    '特征1：加入多unit和worker processes（池）的判断
    '特征2：加入机组连续监控数据采集匹配update and review程序
    '特征3：加入从HMI topology表中的读入机组连续监控中文全称长名（id-0001），标签（id-0010）

    Public CustomerInfo As New AppmCustomerInfo.Records
    Public EncryptLic As New EncryptTopClass.Simple3Des
    Public PMDll As New PMLib32.PMLib
    Public EFC21Dll As New PMEFC.PMEFC_Funcs
    Public DbCom As New DBCOMMOCXLibFC7.DbCommOcxFC7()

#Region "Declarations"
    '-----Configuration Parameters-----

    Public Const TimerInterval As Integer = 15000   ' timer's interval in milliseconds
    Public Const MaxInputPerMdl As Integer = 300
    Public Const MaxTimerCount As Long = 99999999 ' max timer's count
    Public Const MaxConnectTry As Integer = 5000    'the tries for database connectting
    Public Const MaxP_Interval As Integer = 120     'the limit of calculation period

    '-----timer and main loop control parameters-----
    Public TimerCounter As Long = 0    'each time when a second elapsed, counter plus one for only pattern processing

    Public debugShowMsg As String
    Public FirstRun As Boolean = True  'first run flag

Public Const NumInterval4SS As Integer = 10    'the interval number of samples to check for smoothing change

    Public Const MaxAppNumPerTimer As Integer = 6   'Max num of apps to calculate each scan cycle
    Public ParentPath As String
    Public RootPath As String           'primary folder
    Public MsgFileName As String = "PMPatternMsg.dbg" 'debug and error message file

Public EnableDebug As Boolean = True            'to enable debug
Public CfgFileName As String = "PMPtnEngine.cfg"    'CFG file name
    ''' <summary>
    ''' One entry per app across all units, sized by ReadCfg from the licensed maximum. Apps of unit
    ''' 1 come first, then those of unit 2 and so on, an order SetSysSts relies on when it walks the
    ''' array in blocks of Units(i).NumMdls.
    ''' </summary>
    Public Mdls() As MDL_Struct      'dimension the app array
    ''' <summary>
    ''' Total apps loaded; the loops over Mdls in this module stop at NumApp - 1, so slots beyond it
    ''' are not visited here.
    ''' </summary>
    Public NumApp As Integer
    ''' <summary>
    ''' Write time of the engine cfg file as last accepted; ReadCfg compares it with the file and
    ''' updates it only after a load passes the license and app-count checks.
    ''' </summary>
    Public CfgFileDate As Date = Now   'last cfg date

#Region "Host communication"
    Public RemoteSvrIP As String    'remote center server IP address
    Public LocalIP As String
    Public RemoteSvrPort As Long
    Public LocalPort As Long
    Public EFC21ConnectCount As Integer = 0 'the count of tries for monitoring data exchanges
#End Region

#Region "PC coordinates"
    Public Const WidethofCtb As Integer = 4
    Public Const WidethofTag As Integer = 10    'the length of tag of a variable
    Public Const WidethofPV As Integer = 5      'the length of value
    Public Const WidethofSplit As Integer = 2   'split symbol, e.g., comma, between variables
#End Region

#Region "Safe model configuration"
    Public Const SafeBaseLoading As Double = 0.2   'the safe model's coordinate
    Public Const SafeAxies As Double = 10
    Public Const SafeMean As Double = 50    'the mean value for safe model
    Public Const SafeWeight As Double = 1   'the weight coefficient of safe model. default is 1
#End Region

    ''' <summary>
    ''' One entry per unit, redimensioned by ReadCfg to NumUnits; code indexes it with an app's
    ''' UnitNo minus one.
    ''' </summary>
    Public Units() As Unit_Struct
    Public NumUnits As Integer  'num of units according to cfg file

    '-----Write WB tag status-----
    Public Const MaxWBCommCounter As Integer = 90 'system error = (interval multiples)
    ''' <summary>
    ''' True when some app's second name segment is ENTERPRISE; set by Init_Global_Statistic and
    ''' used by Global_Statistic to choose between enterprise-wide and per-unit totals.
    ''' </summary>
    Public EntTypePrj As Boolean    '企业类型判别
    ''' <summary>
    ''' Shared message log: the routines here append text to it and none of them clears it.
    ''' </summary>
    Public msgStr As String   'used for debugging
    ''' <summary>
    ''' Index 0 holds numeric tags and index 1 string (description) tags, each a comma-joined list
    ''' built by CreateTagList4WriteBufferFile for the one-time write after a cfg load.
    ''' </summary>
    Public tagList4WriteBufferOnce(1) As String '一次性写文件标签列表
    ''' <summary>
    ''' Same two-list layout as the one-time lists, but for the values CreateWritebufferFile sends
    ''' on every later call.
    ''' </summary>
    Public tagList4WriteBufferEachcycle(1) As String '连续写文件标签列表

#Region "app Info"
    ''' <summary>
    ''' Per-app state: model parameters and tag names from the .mdl file, live input values and
    ''' their history, computed coordinates, contributions, rankings and status codes. Per-input
    ''' arrays are ReDim'd to NumInput, giving NumInput + 1 slots, and most loops use slots 0 to
    ''' NumInput - 1.
    ''' </summary>
    Public Structure MDL_Struct
        Public NameMdl As String    'app name without postfix
        Public PathDataSrc As String    'data path
        Public PathMdl As String    'model path
        Public PathOutput As String 'output path
        Public CfgDate As Date  'the cfg file date
        Public DataFileDate As Date
        Public DataFileName As String   'the latest data file
        ''' <summary>
        ''' Field count of the first .mdl line minus its leading identifier; it sizes every
        ''' per-input array.
        ''' </summary>
        Public NumInput As Integer  'number of inputs in this app
        Public TagIn() As String    'input tag list
        Public Xmeans() As Double   'parameters for PC projection
        Public Xweights() As Double
        Public Xload1() As Double
        Public Xload2() As Double
        Public Xload3() As Double
        Public ShowTag() As String  'the tag names
        Public ShowDesc() As String
        Public ShowGuide() As String    'the guide information about the variable when out of bound.
        Public TagPC() As String    'PC coordinate tags
        ''' <summary>
        ''' Three smoothed coordinates from PCA_calc; ReDim'd with four slots, of which only 0 to 2
        ''' are used.
        ''' </summary>
        Public PMCoordinate() As Double  'principal compoment coordinate
        Public CoordinateOPT() As Double    'optimal pc coordinate
        Public ValueOPT() As Double 'optimal value of inputs
        Public OptAllowance() As Double 'Optimal allowance of input value comparing with optimal values
        Public ContrbtNormal() As Double    'PC contributions in normal state
        Public ContrbtDynamic() As Double
        Public ContrbtOPT() As Double
        ''' <summary>
        ''' +1, -1 or 0: the sign of each input's optimal residual after the allowance band, set by
        ''' Contrbt_calc.
        ''' </summary>
        Public DirectionOPT() As Integer
        ''' <summary>
        ''' Rank lists of 1-based input numbers, largest contribution first, as produced by
        ''' DataSort; subtract one before indexing other per-input arrays.
        ''' </summary>
        Public NCtbOrder() As Integer  'sorting
        Public DCtbOrder() As Integer
        Public OCtbOrder() As Integer
        ''' <summary>
        ''' ValueRaw feeds the projection and contribution math; ProcessRaw holds the second value
        ''' set read with it and is the one written out and tested against the trigger setpoint.
        ''' </summary>
        Public ValueRaw() As Double   'most recetn raw value of variables
        Public ProcessRaw() As Double   'most recetn process values of variables
        ''' <summary>
        ''' Past ValueRaw readings per input: column 0 is the newest, column 9 the oldest one used;
        ''' each read shifts columns 0 to 8 into 1 to 9.
        ''' </summary>
        Public LastValueRaw(,) As Double    'sample data buffer
        ''' <summary>
        ''' Previous coordinates taken from the read-buffer status line; PCA_calc blends 10 percent
        ''' of them into the new coordinates.
        ''' </summary>
        Public LastPMCoord() As Double  'last pc coordinate buffer for smoothing
        Public RunningSts As Integer    '0: Stop;     1:Initialization;    2:running
        Public AlertAlmSts As Integer   'alert level alarm status,    0:normal;   1:PreAlert 2:alm
        Public SSAlmSts As Integer
        Public PredTAlmSts As Integer
        Public TagAlertAlmSts As String 'DB tag name of alert level alarm status
        Public TagSSAlmSts As String    'DB tag name of sinking speed  alarm status
        Public TagPredTAlmSts As String 'DB tag name of predictive trend alarm status
        Public TagTrigger As String 'signal to trigger running status
        Public TriggerSet As Double 'the value to trigger state change
        Public triggerTagNo As Integer  'the tag no in list
        Public RunStop As String    '1:running;   0:stop signal in CFG File.
        Public MdlSts As Integer    '3:offline, 2:alarm, 1:pre-alm, 0:normal
        Public TagMdlSts As String   'HMI tag name
        Public TagRunningSts As String 'tag name
        Public TagInputNum As String    'input num
        ''' <summary>
        ''' True when every weight lies within 0.999 to 1.001; ReadMdlCfg then replaces the model
        ''' with the built-in safe model.
        ''' </summary>
        Public SafeMdlType As Boolean    '1:safe model, 0:normal
        ''' <summary>
        ''' Length of each input's loading vector divided by SafeBaseLoading; filled only by
        ''' CreateSafeMdl.
        ''' </summary>
        Public SafeMdlConvFactor() As Double    'convertor factor from real to safe model values
        ''' <summary>
        ''' 1-based unit number set by ReadCfg; subtract one to index Units.
        ''' </summary>
        Public UnitNo As Integer    'unit no. corresponding with CFG file
        Public TagInitElapesdTime As String 'the tag for initialisation elapsed time
        Public TagInitPeriod As String  'tag name for init period
        ''' <summary>
        ''' Minutes since initialization started. 0.01 marks a fresh start and 0 means the period
        ''' has passed; SetMdlSts recomputes it only while it is at least 0.009.
        ''' </summary>
        Public InitElapesdTime As Double    'The initialization elapsed time since the initial running is triggered.
        Public InitPeriod As Double 'the init period specified by user
        Public InitStartTime As Date    'start time of initialization
        Public TagRiskLevel As String   'risk level
        Public TagRiskPerct As String   'risk percent
        Public RiskLevel As Integer
        Public RiskPerct As Double
        ''' <summary>
        ''' Rank-ordered description strings built by BuildDesc4CtbOutput: entry k describes the
        ''' k-th ranked input, not input k.
        ''' </summary>
        Public nctbDesc() As String     '正常贡献排序描述
        Public dctbDesc() As String     '动态贡献排序描述
        Public octbDesc() As String     '优化贡献排序描述
        ''' <summary>
        ''' Built on each .mdl load: the .DESC tag and text of each input, sent only in the one-time
        ''' write.
        ''' </summary>
        Public tagInputDesc() As String     '输入tag描述标签集
        Public inputDesc() As String        '输入tag描述集
    End Structure
#End Region

#Region "Unit/workblock Info"
    ''' <summary>
    ''' Per-unit state: status counters derived by SetSysSts, comm-check bookkeeping for
    ''' CheckCommSts, tag names built by ReadCfg and Init_Global_Statistic, and global totals that
    ''' only a unit holding a global role gets filled.
    ''' </summary>
    Public Structure Unit_Struct
        Public UnitName As String   'account from cfg file
        Public NumMdls As Integer   'num of apps in current unit
        Public WBDBSts As Integer   'write buffer status)
        ''' <summary>
        ''' Consecutive CheckCommSts calls without a change in WBCommVal, capped at MaxWBCommCounter
        ''' + 1.
        ''' </summary>
        Public WBCommCounter As Integer 'write buff num counter
        ''' <summary>
        ''' WBCommVal as seen on the previous CheckCommSts call.
        ''' </summary>
        Public WBCommLastVal As Double
        ''' <summary>
        ''' Copied by ReadBufferFile from the ProcessRaw entry whose input tag equals
        ''' TagCheckWBComm.
        ''' </summary>
        Public WBCommVal As Double '通讯检查值
        Public OfflineNum As Integer    'number of offline apps in current unit
        Public PreAlmNum As Integer    'number of pre-alm apps in current unit
        Public AlmNum As Integer   'number of alarm apps in current unit
        Public NormalNum As Integer    'number of Normal apps in current unit
        Public TotInputNum As Integer   'totla num of inputs
        Public WBCommSts As Integer   'write buffer status)
        Public WBSysSts As Integer   'write buffer status)
        Public TagWBSysSts As String    'write buffer status tag
        Public TagTotalNum As String
        Public TagOfflineNum As String
        Public TagPreAlmNum As String
        Public TagAlmNum As String
        Public TagNormalNum As String
        Public TagTotInputNum As String
        Public TagWBCommSts As String   'tag name for BD comm status
        Public TagWBDBSts As String   'tag name for BD(remote) status
        ''' <summary>
        ''' First input tag of the unit's first app whose run flag is RUN; empty when no app of the
        ''' unit runs.
        ''' </summary>
        Public TagCheckWBComm As String
        Public checkWBCommMdlNo As Integer
        Public TagOfflineNumGlb As String
        Public TagPreAlertNumGlb As String
        Public TagAlmNumGlb As String
        Public TagNormalNumGlb As String
        Public TagTotalInputNumGlb As String
        Public TagRiskLeveGlb As String
        Public TagRiskPerctGlb As String
        Public TagTotalAppNumGlb As String
        Public OfflineNumGlb As Integer    'global Global
        Public PreAlertNumGlb As Integer    'number of Pre-Alert apps
        Public AlmNumGlb As Integer   'number of alarm status apps in entire process unit
        Public NormalNumGlb As Integer  'number of normal
        Public TotalInputNumGlb As Integer
        Public RiskLevelGlb As Integer
        Public RiskPerctGlb As Double
        Public TotalAppNumGlb As Integer
        Public GlobalUnitType As Integer        '工况类型: 0-未定义, 1-全局企业，2-全局机组，3-全局集群
    End Structure
#End Region

    ''' <summary>
    ''' Set True after ReadCfg accepts a cfg file; the next successful CreateWritebufferFile then
    ''' writes the one-time lists and clears it.
    ''' </summary>
    Public firstCreateWritebufferFileFlag As Boolean
#End Region
    ''' <summary>
    ''' Builds the four comma-joined tag lists in exactly the order CreateWritebufferFile later
    ''' emits values, because tags and values are paired by position. Each cycle sends 13 status
    ''' tags per unit, then 7 tags per app plus 8 numeric and 3 description tags per input. Example:
    ''' one unit with one app of two inputs gives 13 + 7 + 16 = 36 numeric tags and 6 description
    ''' tags. Returns False only when an exception occurs.
    ''' </summary>
    Public Function CreateTagList4WriteBufferFile() As Boolean
        CreateTagList4WriteBufferFile = False

        '----Create-Write-Buffer Tage List -----
        Try
            ' Clears all four lists so that a cfg reload does not append to the old ones.
            For listNo As Integer = 0 To 1
                tagList4WriteBufferEachcycle(listNo) = ""
                tagList4WriteBufferOnce(listNo) = ""
            Next listNo

            '---Create Tag list---
            '每个周期写入
            For i As Integer = 0 To NumUnits - 1
                ' Every tag is added with a leading comma; the first comma of each list is
                ' stripped after the loops.
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Units(i).TagWBSysSts
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Units(i).TagOfflineNum
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Units(i).TagPreAlmNum
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Units(i).TagAlmNum
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Units(i).TagNormalNum
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Units(i).TagWBCommSts
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Units(i).TagWBDBSts
                '全局标签赋值
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Units(i).TagOfflineNumGlb
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Units(i).TagPreAlertNumGlb
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Units(i).TagAlmNumGlb
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Units(i).TagNormalNumGlb
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Units(i).TagRiskLeveGlb
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Units(i).TagRiskPerctGlb
            Next i


            Dim tmptagname As String
            For j As Integer = 0 To NumApp - 1
                ' The app name with every underscore replaced by a backslash is the tag prefix,
                ' e.g. U1_PUMP gives U1\PUMP_INPUT1.PV.
                tmptagname = Replace(Mdls(j).NameMdl, "_", "\")

                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(j).TagInitElapesdTime
                ' Relies on TagPC already holding the three coordinate tags that ReadMdlCfg
                ' builds.
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(j).TagPC(0)
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(j).TagPC(1)
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(j).TagPC(2)
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(j).TagMdlSts
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(j).TagRunningSts
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(j).TagInitPeriod

                For i As Integer = 0 To Mdls(j).NumInput - 1
                    ' Eight tags per input, paired in CreateWritebufferFile with the process
                    ' value, the three contributions, the three rank numbers and the optimal
                    ' direction of the input ranked at this position.
                    tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & tmptagname & "_INPUT" & (i + 1).ToString & ".PV"
                    tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & tmptagname & "_INPUT" & (i + 1).ToString & ".L5"
                    tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & tmptagname & "_INPUT" & (i + 1).ToString & ".L4"
                    tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & tmptagname & "_INPUT" & (i + 1).ToString & ".L3"

                    tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & tmptagname & "_NCTB" & (i + 1).ToString & ".PV"
                    tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & tmptagname & "_DCTB" & (i + 1).ToString & ".PV"
                    tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & tmptagname & "_OCTB" & (i + 1).ToString & ".PV"

                    tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & tmptagname & "_OCTB" & (i + 1).ToString & ".L5"
                Next i

                For i As Integer = 0 To Mdls(j).NumInput - 1
                    ' Description tags go to list 1; their values are the rank-ordered strings
                    ' from BuildDesc4CtbOutput.
                    tagList4WriteBufferEachcycle(1) = tagList4WriteBufferEachcycle(1) & "," & tmptagname & "_NCTB" & (i + 1).ToString & ".DESC"
                    tagList4WriteBufferEachcycle(1) = tagList4WriteBufferEachcycle(1) & "," & tmptagname & "_DCTB" & (i + 1).ToString & ".DESC"
                    tagList4WriteBufferEachcycle(1) = tagList4WriteBufferEachcycle(1) & "," & tmptagname & "_OCTB" & (i + 1).ToString & ".DESC"
                Next i
            Next j

            ' Replace with start 1 and count 1 removes only the leading comma, e.g. ",A,B" becomes
            ' "A,B".
            tagList4WriteBufferEachcycle(0) = Replace(tagList4WriteBufferEachcycle(0), ",", "", 1, 1)
            tagList4WriteBufferEachcycle(1) = Replace(tagList4WriteBufferEachcycle(1), ",", "", 1, 1)

            '一次性写入
            For i As Integer = 0 To NumUnits - 1
                ' One-time values per unit: app count, input total and the two global totals; the
                ' global tags are "Null" for units without a global role, and the write step drops
                ' those.
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Units(i).TagTotalNum
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Units(i).TagTotInputNum
                '全局标签赋值
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Units(i).TagTotalInputNumGlb
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Units(i).TagTotalAppNumGlb
            Next i

            For j As Integer = 0 To NumApp - 1
                ' Input count of each app, then every input's .DESC tag in list 1.
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(j).TagInputNum

                For i As Integer = 0 To Mdls(j).NumInput - 1
                    tagList4WriteBufferOnce(1) = tagList4WriteBufferOnce(1) & "," & Mdls(j).tagInputDesc(i)
                Next i
            Next j

            tagList4WriteBufferOnce(0) = Replace(tagList4WriteBufferOnce(0), ",", "", 1, 1)
            tagList4WriteBufferOnce(1) = Replace(tagList4WriteBufferOnce(1), ",", "", 1, 1)

            Return True
        Catch ex As Exception
            ' On any exception the lists may be half built and the function returns False; ReadCfg
            ' then returns False without setting the one-time flag.
            msgStr = msgStr & "Error: CreateTagList4WriteBufferFile function exception error. " & vbCrLf
        End Try
    End Function

    ''' <summary>
    ''' 创建写文件
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateWritebufferFile() As Boolean
        ' Writes one file of four lines: numeric tags, their values, description tags and their
        ' texts. It uses the one-time lists right after a cfg load and the each-cycle lists
        ' otherwise, and returns False without writing while the previous file still exists.
        CreateWritebufferFile = False

        Dim tagList() As String, valList() As String
        Dim tagList4Write As String, valList4Write As String
        Dim i As Integer, j As Integer
        Dim tagList_Desc() As String, valList_Desc() As String
        Dim tagList_Desc4Write As String, valList_Desc4Write As String

        ' ParentPath is used as a plain prefix, so it must end with a path separator for the file
        ' to sit inside that folder.
        Dim bufferfilefull As String = ParentPath & "Write_BufferDataFileOfEngine.tmp"
        Dim tmpcontent As String = ""

        Try

            '----Waiting write-buffer file saved by Data-Collect-Service, and checking-----
            If My.Computer.FileSystem.FileExists(bufferfilefull) Then
                ' The file still being present means it has not been consumed yet; this call
                ' writes nothing and returns False, and a pending one-time write stays pending.
                msgStr = msgStr & "The receriver service has NOT used and deleted write-buffer data file : " & bufferfilefull & vbCrLf
                Exit Function
            End If
            '-----Completed Waiting time check-----


            If Not firstCreateWritebufferFileFlag Then
                '----Create data content-----
                tagList4Write = tagList4WriteBufferEachcycle(0)
                valList4Write = ""

                '---Create value list---
                For i = 0 To NumUnits - 1
                    ' The f5 format gives even integer status codes five decimals, e.g. 2 becomes
                    ' 2.00000; the order of these 13 values must match the per-unit tag order.
                    valList4Write = valList4Write & "," & Units(i).WBSysSts.ToString("f5")
                    valList4Write = valList4Write & "," & Units(i).OfflineNum.ToString("f5")
                    valList4Write = valList4Write & "," & Units(i).PreAlmNum.ToString("f5")
                    valList4Write = valList4Write & "," & Units(i).AlmNum.ToString("f5")
                    valList4Write = valList4Write & "," & Units(i).NormalNum.ToString("f5")
                    valList4Write = valList4Write & "," & Units(i).WBCommSts.ToString("f5")
                    valList4Write = valList4Write & "," & Units(i).WBDBSts.ToString("f5")

                    '全局标签赋值
                    valList4Write = valList4Write & "," & Units(i).OfflineNumGlb.ToString("f5")
                    valList4Write = valList4Write & "," & Units(i).PreAlertNumGlb.ToString("f5")
                    valList4Write = valList4Write & "," & Units(i).AlmNumGlb.ToString("f5")
                    valList4Write = valList4Write & "," & Units(i).NormalNumGlb.ToString("f5")
                    valList4Write = valList4Write & "," & Units(i).RiskLevelGlb.ToString("f5")
                    valList4Write = valList4Write & "," & Units(i).RiskPerctGlb.ToString("f5")
                Next i

                '----Add apps' couter....
                For j = 0 To NumApp - 1
                    ' InitElapesdTime is written without the f5 format, so it uses the default
                    ' number-to-string conversion.
                    valList4Write = valList4Write & "," & Mdls(j).InitElapesdTime
                    valList4Write = valList4Write & "," & Mdls(j).PMCoordinate(0).ToString("f5")
                    valList4Write = valList4Write & "," & Mdls(j).PMCoordinate(1).ToString("f5")
                    valList4Write = valList4Write & "," & Mdls(j).PMCoordinate(2).ToString("f5")
                    valList4Write = valList4Write & "," & Mdls(j).MdlSts.ToString("f5")
                    valList4Write = valList4Write & "," & Mdls(j).RunningSts.ToString("f5")
                    valList4Write = valList4Write & "," & Mdls(j).InitPeriod.ToString("f5")

                    '---Add input value, contribution---
                    For i = 0 To Mdls(j).NumInput - 1
                        ' The process value, not ValueRaw, is what goes out for each input.
                        valList4Write = valList4Write & "," & Mdls(j).ProcessRaw(i).ToString("f5")
                        valList4Write = valList4Write & "," & Mdls(j).ContrbtNormal(i).ToString("f5")
                        valList4Write = valList4Write & "," & Mdls(j).ContrbtDynamic(i).ToString("f5")
                        valList4Write = valList4Write & "," & Mdls(j).ContrbtOPT(i).ToString("f5")
                        valList4Write = valList4Write & "," & Mdls(j).NCtbOrder(i).ToString("f5")
                        valList4Write = valList4Write & "," & Mdls(j).DCtbOrder(i).ToString("f5")
                        valList4Write = valList4Write & "," & Mdls(j).OCtbOrder(i).ToString("f5")
                        ' DirectionOPT is looked up through the rank, so this is the direction of
                        ' the input ranked i-th for optimal contribution, matching the OCTB tag at
                        ' the same position.
                        valList4Write = valList4Write & "," & Mdls(j).DirectionOPT(Mdls(j).OCtbOrder(i) - 1)
                    Next i
                Next j
                valList4Write = Replace(valList4Write, ",", "", 1, 1)

                '---Create descrition list---
                tagList_Desc4Write = tagList4WriteBufferEachcycle(1)
                valList_Desc4Write = ""

                For j = 0 To NumApp - 1
                    For i = 0 To Mdls(j).NumInput - 1
                        valList_Desc4Write = valList_Desc4Write & "," & Mdls(j).nctbDesc(i)
                        valList_Desc4Write = valList_Desc4Write & "," & Mdls(j).dctbDesc(i)
                        valList_Desc4Write = valList_Desc4Write & "," & Mdls(j).octbDesc(i)
                    Next i
                Next j
                valList_Desc4Write = Replace(valList_Desc4Write, ",", "", 1, 1)

            Else
                '----Write once----
                '----Create data content-----
                tagList4Write = tagList4WriteBufferOnce(0)
                valList4Write = ""

                '---Create value list---
                For i = 0 To NumUnits - 1
                    ' NumMdls pairs with the TagTotalNum tag; the order matches
                    ' tagList4WriteBufferOnce(0).
                    valList4Write = valList4Write & "," & Units(i).NumMdls.ToString("f5")
                    valList4Write = valList4Write & "," & Units(i).TotInputNum.ToString("f5")

                    '全局标签赋值
                    valList4Write = valList4Write & "," & Units(i).TotalInputNumGlb.ToString("f5")
                    valList4Write = valList4Write & "," & Units(i).TotalAppNumGlb.ToString("f5")
                Next i

                For j = 0 To NumApp - 1
                    valList4Write = valList4Write & "," & Mdls(j).NumInput.ToString("f5")
                Next j
                valList4Write = Replace(valList4Write, ",", "", 1, 1)

                '---Create descrition list---
                tagList_Desc4Write = tagList4WriteBufferOnce(1)
                valList_Desc4Write = ""

                For j = 0 To NumApp - 1
                    For i = 0 To Mdls(j).NumInput - 1
                        valList_Desc4Write = valList_Desc4Write & "," & Mdls(j).inputDesc(i)
                    Next i
                Next j
                valList_Desc4Write = Replace(valList_Desc4Write, ",", "", 1, 1)
            End If

            '----Fileter null value----
            tagList = Split(tagList4Write, ",")
            valList = Split(valList4Write, ",")
            tagList4Write = ""
            valList4Write = ""
            For i = 0 To UBound(tagList)
                If tagList(i) = "Null" Then
                    Continue For
                Else
                    tagList4Write = tagList4Write & "," & tagList(i)
                    valList4Write = valList4Write & "," & valList(i)
                End If
            Next i

            tagList4Write = Replace(tagList4Write, ",", "", 1, 1)
            valList4Write = Replace(valList4Write, ",", "", 1, 1)
            tmpcontent = tagList4Write & vbCrLf & valList4Write & vbCrLf

            ' Description texts are comma-joined too, so a description must not contain a comma,
            ' or it splits into extra fields and shifts every later tag-value pair.
            tagList_Desc = Split(tagList_Desc4Write, ",")
            valList_Desc = Split(valList_Desc4Write, ",")
            tagList_Desc4Write = ""
            valList_Desc4Write = ""
            For i = 0 To UBound(tagList_Desc)
                If tagList_Desc(i) = "Null" Then
                    Continue For
                Else
                    tagList_Desc4Write = tagList_Desc4Write & "," & tagList_Desc(i)
                    valList_Desc4Write = valList_Desc4Write & "," & valList_Desc(i)
                End If
            Next i

            tagList_Desc4Write = Replace(tagList_Desc4Write, ",", "", 1, 1)
            valList_Desc4Write = Replace(valList_Desc4Write, ",", "", 1, 1)
            tmpcontent = tmpcontent & tagList_Desc4Write & vbCrLf & valList_Desc4Write
            ' WriteAllText with append False replaces any file content, encoded as UTF-8.
            My.Computer.FileSystem.WriteAllText(bufferfilefull, tmpcontent, False, System.Text.Encoding.UTF8)

            ' The flag is cleared only after a write succeeds, so a one-time write that was
            ' skipped because the old file still existed is tried again on the next call.
            If firstCreateWritebufferFileFlag Then
                msgStr = msgStr & "Info: Refresh value for Engine service in DB due to CFG file renew. Write these new values only ONCE." & vbCrLf
                firstCreateWritebufferFileFlag = False
            End If


            Return True
        Catch ex As Exception
            msgStr = msgStr & "Error: CreateWritebufferFile function exception error. " & vbCrLf
        End Try
    End Function

    Public Function ReadBufferFile() As Boolean
        ReadBufferFile = False
        Dim bufferfilefull As String = ParentPath & "Read_BufferDataFileOfEngine.tmp"
        Dim bool_flag() As Boolean

        Dim tmpcontent As String

        Dim list_tmp() As String
        Dim ptn_list() As String
        Dim ctb_list() As String
        Dim stsList() As String

        ' One flag per unit (plus a spare slot) marking that its comm value has been found in this
        ' read.
        ReDim bool_flag(NumUnits)

        Dim i As Integer, j As Integer
        Dim NumItems As Integer

        Try
            '-----Waiting DataFile-----
            If Not My.Computer.FileSystem.FileExists(bufferfilefull) Then
                msgStr = msgStr & "Data is NOT ready. Check DataCollect service." & vbCrLf
                Exit Function
            End If
            tmpcontent = My.Computer.FileSystem.ReadAllText(bufferfilefull, System.Text.Encoding.UTF8)
            ' Lines are split on CRLF, so the file must use Windows line endings for the
            ' five-lines-per-app layout to line up.
            list_tmp = Split(tmpcontent, vbCrLf)

            '---Get most rept values---
            For i = 0 To NumApp - 1
                '-Raw value----
                ptn_list = Split(list_tmp(1 + i * 5), ",")

                '-PC contribution value----
                ctb_list = Split(list_tmp(2 + i * 5), ",")

                '-get MDL status
                stsList = Split(list_tmp(3 + i * 5), ",")


                ' The value count comes from the line, not from NumInput, e.g. "id,1,2,3" gives 3;
                ' a line with more than NumInput + 1 values raises and aborts the read.
                NumItems = UBound(ptn_list)
                For j = 0 To NumItems - 1
                    ' Column k takes column k-1 from 9 down to 1, then column 0 gets the value
                    ' being replaced, so column 9 ends up ten reads old.
                    For k As Integer = 9 To 1 Step -1
                        Mdls(i).LastValueRaw(j, k) = Mdls(i).LastValueRaw(j, k - 1)
                    Next k

                    Mdls(i).LastValueRaw(j, 0) = Mdls(i).ValueRaw(j)
                    ' String fields convert implicitly to Double; a non-numeric field raises and
                    ' ends in the Catch.
                    Mdls(i).ValueRaw(j) = ptn_list(j + 1)
                    '-----input value
                    Mdls(i).ProcessRaw(j) = ctb_list(j + 1)
                    '-----Contribution not being used.
                Next j

                '-update other variables of state
                Mdls(i).RiskLevel = stsList(1)
                Mdls(i).RiskPerct = stsList(2)
                ' The three alarm codes (0, 1 or 2) feed SetMdlSts, which takes the worst of them.
                Mdls(i).AlertAlmSts = stsList(3)  'resst current pc corodinate alarm status array
                Mdls(i).SSAlmSts = stsList(4)   'Rset the smoothing state alarm status of each Mdls
                Mdls(i).PredTAlmSts = stsList(5)
                ' Fields 6 to 8 are the previous coordinates that PCA_calc blends into new ones.
                Mdls(i).LastPMCoord(0) = stsList(6)
                Mdls(i).LastPMCoord(1) = stsList(7)
                Mdls(i).LastPMCoord(2) = stsList(8)
            Next i

            '----Set communication status-----
            For i = 0 To NumUnits - 1
                bool_flag(i) = False
            Next i

            '---Loop for chechking communicaiton---
            For i = 0 To NumApp - 1
                ' Only the first app of a unit, in Mdls order, whose inputs include the unit's
                ' check tag sets WBCommVal; the flag skips later apps of the same unit.
                If bool_flag(Mdls(i).UnitNo - 1) Then
                    Continue For
                Else
                    For j = 0 To Mdls(i).NumInput - 1
                        If Mdls(i).TagIn(j) = Units(Mdls(i).UnitNo - 1).TagCheckWBComm Then
                            ' CheckCommSts watches this value for change to decide whether the
                            ' link still delivers fresh data.
                            Units(Mdls(i).UnitNo - 1).WBCommVal = Mdls(i).ProcessRaw(j)
                            bool_flag(Mdls(i).UnitNo - 1) = True
                            Exit For
                        Else
                            Continue For
                        End If
                    Next j
                End If
            Next i

            '----End of reading-----
            My.Computer.FileSystem.DeleteFile(bufferfilefull)
            ' Reaching here means every app's lines parsed before the file was deleted; after an
            ' earlier failure the file stays for the next call.
            msgStr = msgStr & "Data acquisition process compeletd. " & Now & vbCrLf
            ReadBufferFile = True
        Catch ex As Exception
            ' i holds the loop index at the failure, which may be an app index or a unit index.
            msgStr = msgStr & "Error: ReadBufferFile function exception error. Mdl No. = " & i & vbCrLf
        End Try
    End Function
    ''' <summary>
    ''' 全局统计信息
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Global_Statistic()
        ' Fills the global counters and risk values of the unit holding the global role, using the
        ' roles set by Init_Global_Statistic. It reads the per-unit counters, so SetSysSts has to
        ' have updated them first for the totals to be current.
        Dim ParTemp() As String
        Dim Num As Integer
        Dim i As Integer, j As Integer     '搜索循环号
        Try
            ' Enterprise layout: the totals are summed over all units and stored on the unit of
            ' the first ENTERPRISE app, together with that app's risk values.
            If EntTypePrj = True Then
                Dim OfflineNumGlb1 As Integer    'global Global
                Dim PreAlmNumGlb1 As Integer    'number of Pre-Alert apps
                Dim AlmNumGlb1 As Integer   'number of alarm status apps in entire process unit
                Dim NormalNumGlb1 As Integer  'number of normal
                OfflineNumGlb1 = 0
                PreAlmNumGlb1 = 0
                AlmNumGlb1 = 0
                NormalNumGlb1 = 0

                '-----get normal state
                For i = 0 To NumUnits - 1
                    OfflineNumGlb1 = OfflineNumGlb1 + Units(i).OfflineNum
                    PreAlmNumGlb1 = PreAlmNumGlb1 + Units(i).PreAlmNum
                    AlmNumGlb1 = AlmNumGlb1 + Units(i).AlmNum
                    NormalNumGlb1 = NormalNumGlb1 + Units(i).NormalNum
                Next i

                '-----Made assignment
                For j = 0 To NumApp - 1
                    ' A name without an underscore has no segment 1 and raises, ending the routine
                    ' in the Catch.
                    ParTemp = Split(Mdls(j).NameMdl.ToUpper, "_")
                    If ParTemp(1) = "ENTERPRISE" Then
                        Num = j
                        'global power plant tag ID
                        Units(Mdls(Num).UnitNo - 1).OfflineNumGlb = OfflineNumGlb1
                        Units(Mdls(Num).UnitNo - 1).PreAlertNumGlb = PreAlmNumGlb1
                        Units(Mdls(Num).UnitNo - 1).AlmNumGlb = AlmNumGlb1
                        Units(Mdls(Num).UnitNo - 1).NormalNumGlb = NormalNumGlb1
                        Units(Mdls(Num).UnitNo - 1).RiskLevelGlb = Mdls(Num).RiskLevel
                        Units(Mdls(Num).UnitNo - 1).RiskPerctGlb = Mdls(Num).RiskPerct
                        Exit For
                    End If
                Next j
            Else
                For i = 0 To NumUnits - 1
                    ' A type 2 unit mirrors its own counters as global ones and takes its risk
                    ' values from its ENTCLD app.
                    If Units(i).GlobalUnitType = 2 Then
                        Units(i).OfflineNumGlb = Units(i).OfflineNum
                        Units(i).PreAlertNumGlb = Units(i).PreAlmNum
                        Units(i).AlmNumGlb = Units(i).AlmNum
                        Units(i).NormalNumGlb = Units(i).NormalNum

                        '-----匹配apps实时特征值----机组类型
                        For j = 0 To NumApp - 1
                            ParTemp = Split(Mdls(j).NameMdl.ToUpper, "_")
                            If ParTemp(1) = "ENTCLD" And Mdls(j).UnitNo - 1 = i Then
                                Num = j
                                Exit For
                            End If
                        Next j
                        ' Init_Global_Statistic gives a unit type 2 only when one of its apps has
                        ' ENTCLD as its second name segment, so the search above finds such an
                        ' app.
                        Units(i).RiskLevelGlb = Mdls(Num).RiskLevel
                        Units(i).RiskPerctGlb = Mdls(Num).RiskPerct
                    ElseIf Units(i).GlobalUnitType = 3 Then

                        '-----匹配apps实时特征值----集群类型
                        For j = 0 To NumApp - 1
                            ParTemp = Split(Mdls(j).NameMdl.ToUpper, "_")
                            If ParTemp(1) = "CLOUD" And Mdls(j).UnitNo - 1 = i Then
                                Num = j
                                Exit For
                            End If
                        Next j
                        ' Type 3 takes only the risk values; its counters are left alone here, and
                        ' its global tags are "Null" in any case.
                        Units(i).RiskLevelGlb = Mdls(Num).RiskLevel
                        Units(i).RiskPerctGlb = Mdls(Num).RiskPerct
                    End If


                Next i
            End If

        Catch ex As Exception
            msgStr = msgStr & "Error: Global_Statistic sub routine exception error." & vbCrLf
        End Try
    End Sub
    ''' <summary>
    ''' 初始全局统计信息模块
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Init_Global_Statistic()
        ' Decides each unit's global role from app names and builds the matching global tags and
        ' totals. It must run after all apps are loaded and before CreateTagList4WriteBufferFile,
        ' which copies these tag names.
        Dim Num As Integer
        Dim i As Integer, j As Integer
        Try
            '----------------------------------------
            '初始化全局统计信息
            '企业Apps: 找寻企业级状态机和清除所有unit的全局赋值，
            '机组层级工况：每个unit机组找寻所有状态机进行对应环状态状态机并
            '             进行全局赋值
            '-----------------------------------------

            'Identification the enterprise level app
            For i = 0 To NumUnits - 1
                ' Roles are reset on every call so a cfg reload starts from type 0.
                Units(i).GlobalUnitType = 0
            Next i

            EntTypePrj = False  '默认不是企业级工况
            Dim ParTemp() As String
            Dim EntCldInd As String
            For j = 0 To NumApp - 1
                ParTemp = Split(Mdls(j).NameMdl.ToUpper, "_")
                ' Only the first ENTERPRISE app counts; its unit becomes type 1, and types 2 and 3
                ' are then not assigned.
                If ParTemp(1) = "ENTERPRISE" Then
                    EntTypePrj = True
                    Units(Mdls(j).UnitNo - 1).GlobalUnitType = 1
                    Exit For
                End If
            Next j

            '----非企业类型----
            If EntTypePrj = False Then
                For j = 0 To NumApp - 1
                    ParTemp = Split(Mdls(j).NameMdl.ToUpper, "_")
                    EntCldInd = ParTemp(1)
                    '----非企业类型机组
                    If EntCldInd = "ENTCLD" Then
                        ' A later app of the same unit can overwrite the type, so the last ENTCLD
                        ' or CLOUD app of a unit decides.
                        Units(Mdls(j).UnitNo - 1).GlobalUnitType = 2
                        '----非企业类型集群
                    ElseIf EntCldInd = "CLOUD" Then
                        Units(Mdls(j).UnitNo - 1).GlobalUnitType = 3
                    Else
                        Continue For
                    End If
                Next j
            End If

            For i = 0 To NumUnits - 1
                ' Types 1 and 2 get real global tags built from a fixed prefix and the unit name;
                ' types 0 and 3 get "Null", which CreateWritebufferFile drops.
                If Units(i).GlobalUnitType = 1 Or Units(i).GlobalUnitType = 2 Then
                    Units(i).TagAlmNumGlb = "MASCOT\" & Units(i).UnitName & "_STS.H5"           '全局标签
                    Units(i).TagNormalNumGlb = "MASCOT\" & Units(i).UnitName & "_STS.H4"
                    Units(i).TagOfflineNumGlb = "MASCOT\" & Units(i).UnitName & "_STS.L4"
                    Units(i).TagPreAlertNumGlb = "MASCOT\" & Units(i).UnitName & "_STS.L3"
                    Units(i).TagTotalInputNumGlb = "MASCOT\" & Units(i).UnitName & "_STS.HH"
                    Units(i).TagRiskLeveGlb = "MASCOT\" & Units(i).UnitName & "_STS.PV"
                    Units(i).TagRiskPerctGlb = "MASCOT\" & Units(i).UnitName & "_STS.H3"
                    Units(i).TagTotalAppNumGlb = "MASCOT\" & Units(i).UnitName & "_STS.L5"
                Else
                    Units(i).TagAlmNumGlb = "Null"           '全局标签
                    Units(i).TagNormalNumGlb = "Null"
                    Units(i).TagOfflineNumGlb = "Null"
                    Units(i).TagPreAlertNumGlb = "Null"
                    Units(i).TagTotalInputNumGlb = "Null"
                    Units(i).TagRiskLeveGlb = "Null"
                    Units(i).TagRiskPerctGlb = "Null"
                    Units(i).TagTotalAppNumGlb = "Null"
                End If
            Next i
            '----匹配apps实时特征值----统计输入总数
            If EntTypePrj = True Then
                '企业工况
                Dim TotalInputNumTemp As Integer
                TotalInputNumTemp = 0
                ' The input total covers every app; Num ends at the last ENTERPRISE app in the
                ' list.
                For j = 0 To NumApp - 1
                    TotalInputNumTemp = TotalInputNumTemp + Mdls(j).NumInput
                    ParTemp = Split(Mdls(j).NameMdl.ToUpper, "_")
                    If ParTemp(1) = "ENTERPRISE" Then
                        Num = j
                    End If
                Next j
                Units(Mdls(Num).UnitNo - 1).TotalInputNumGlb = TotalInputNumTemp
                Units(Mdls(Num).UnitNo - 1).TotalAppNumGlb = NumApp
            Else
                '非企业工况
                For i = 0 To NumUnits - 1
                    ' Type 2 totals count only the inputs of this unit's apps, e.g. apps with 10
                    ' and 14 inputs give 24.
                    If Units(i).GlobalUnitType = 2 Then
                        Dim TotalInputNumTemp As Integer = 0
                        For j = 0 To NumApp - 1
                            If Mdls(j).UnitNo - 1 = i Then
                                TotalInputNumTemp = TotalInputNumTemp + Mdls(j).NumInput
                            End If
                        Next j
                        Units(i).TotalInputNumGlb = TotalInputNumTemp
                        Units(i).TotalAppNumGlb = Units(i).NumMdls  '机组计数值
                    End If
                Next i
            End If
        Catch ex As Exception
            msgStr = msgStr & "Error: Init_Global_Statistic function exception error." & vbCrLf
        End Try
    End Sub
    ''' <summary>
    ''' 创建内置的安全模型
    ''' </summary>
    ''' <param name="Num">应用索引</param>
    ''' <returns>布尔值</returns>
    ''' <remarks></remarks>
    Public Function CreateSafeMdl(ByVal Num As Integer) As Boolean

        ' Replaces the app's model with a built-in one: every mean 50, every weight 1, and
        ' loadings that place the inputs on circles of radius SafeBaseLoading in the three
        ' coordinate planes. Returns False if any step raises.
        On Error GoTo ex

        Dim InputSegmt1 As Integer
        Dim InputSegmt2 As Integer
        Dim InputSegmt3 As Integer
        Dim Theta1 As Double, Theta2 As Double, Theta3 As Double
        Dim i As Integer
        CreateSafeMdl = False
        For i = 0 To Mdls(Num).NumInput - 1
            Mdls(Num).Xmeans(i) = SafeMean
            Mdls(Num).Xweights(i) = SafeWeight
        Next i

        'seperate the inputs into 3 groups
        InputSegmt1 = Mdls(Num).NumInput / 3
        ' NumInput / 3 is a Double rounded to the nearest Integer on assignment, so 5 inputs give
        ' groups of 2, 2 and 1, and 4 inputs give 1, 1 and 2.
        InputSegmt2 = InputSegmt1
        InputSegmt3 = Mdls(Num).NumInput - InputSegmt1 - InputSegmt2

        'calculat three angles for three axies
        Theta1 = Math.PI * 2 / (InputSegmt1 + InputSegmt2)
        ' Each angle divides a full turn by the size of the two groups sharing that axis, e.g.
        ' groups of 2, 2 and 2 give pi/2 for all three.
        Theta2 = Math.PI * 2 / (InputSegmt1 + InputSegmt3)
        Theta3 = Math.PI * 2 / (InputSegmt2 + InputSegmt3)

        '-----assign the X10 coordinates
        For i = 0 To InputSegmt1 - 1
            ' Group 1 lies in the plane of coordinates 1 and 2, group 2 in the plane of 1 and 3,
            ' and group 3 in the plane of 2 and 3; the loading on the remaining axis is 0.
            Mdls(Num).Xload1(i) = SafeBaseLoading * Math.Cos(Theta1 * i)
            Mdls(Num).Xload2(i) = SafeBaseLoading * Math.Sin(Theta2 * i)
            Mdls(Num).Xload3(i) = 0
        Next i

        '-----assign the X20 coordinates
        For i = 0 To InputSegmt2 - 1
            ' Group 2 continues the angle on axis 1 from where group 1 stopped.
            Mdls(Num).Xload1(i + InputSegmt1) = SafeBaseLoading * Math.Cos(Theta1 * (InputSegmt1 + i))
            Mdls(Num).Xload2(i + InputSegmt1) = 0
            Mdls(Num).Xload3(i + InputSegmt1) = SafeBaseLoading * Math.Sin(Theta3 * i)
        Next i

        '-----assign the X30 coordinates
        For i = 0 To InputSegmt3 - 1
            Mdls(Num).Xload1(i + InputSegmt1 + InputSegmt2) = 0
            Mdls(Num).Xload2(i + InputSegmt1 + InputSegmt2) = SafeBaseLoading * Math.Sin(Theta2 * (InputSegmt1 + i))
            Mdls(Num).Xload3(i + InputSegmt1 + InputSegmt2) = SafeBaseLoading * Math.Cos(Theta3 * (InputSegmt2 + i))
        Next i

        For i = 0 To Mdls(Num).NumInput - 1
            ' With equal angles each loading vector has length SafeBaseLoading and the factor is
            ' 1; with unequal angles the cosine and sine use different steps, so the factor can
            ' differ from 1.
            Mdls(Num).SafeMdlConvFactor(i) = (Math.Pow(Mdls(Num).Xload1(i), 2) + Math.Pow(Mdls(Num).Xload2(i), 2) + Math.Pow(Mdls(Num).Xload3(i), 2)) ^ 0.5 / SafeBaseLoading
        Next i

        msgStr = msgStr & "Create new model for : App/numinput/numX/numY/numZ/AlphaX/AlphaY/AlphaZ" & vbCrLf & Mdls(Num).NameMdl & "/" & Mdls(Num).NumInput & "/" & InputSegmt1 & "/" & InputSegmt2 & "/" & InputSegmt3 & "/" & Theta1 & "/" & Theta2 & "/" & Theta3 & vbCrLf
        msgStr = msgStr & "Create new safe model sucessed!" & vbCrLf
        Return True
' Reached only through On Error, since Return True above skips it; a failure returns the default
' False.
ex:
        msgStr = msgStr & "Error: Create new safe model failed!" & vbCrLf
    End Function

    ''' <summary>
    ''' Returns 1 while the unit's check value keeps changing and 0 once it has stayed equal for
    ''' MaxWBCommCounter consecutive calls, e.g. 90 unchanged calls after a change give 0. Any
    ''' change resets the count, and an error also returns 0.
    ''' </summary>
    Public Function CheckCommSts(ByVal UnitNum As Integer) As Integer
        On Error GoTo ex

        Dim RtnValue As Integer = 0

        ' Exact Double equality: a value that repeats exactly counts as no new data.
        If Units(UnitNum).WBCommLastVal = Units(UnitNum).WBCommVal Then
            Units(UnitNum).WBCommCounter = Units(UnitNum).WBCommCounter + 1
        Else
            Units(UnitNum).WBCommCounter = 0
        End If
        Units(UnitNum).WBCommLastVal = Units(UnitNum).WBCommVal

        If Units(UnitNum).WBCommCounter >= MaxWBCommCounter Then
            ' Clamping stops the counter from growing while the link stays down; the next change
            ' still resets it to 0.
            Units(UnitNum).WBCommCounter = MaxWBCommCounter + 1
            msgStr = msgStr & "Error: Unit communication of DB and 3rd party failed. " & Units(UnitNum).UnitName & vbCrLf
            Return RtnValue
        End If

        Return 1
ex:
        msgStr = msgStr & "Error: Check unit communication function failed: " & Units(UnitNum).UnitName & vbCrLf
    End Function

    ''' <summary>
    ''' 设置系统状态
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetSysSts() As Boolean
        ' Recounts the offline, pre-alarm, alarm and normal apps of each unit and sets the comm
        ' and system status. It walks Mdls as one contiguous block per unit, in unit order, as
        ' ReadCfg lays them out, and reads the MdlSts values set by SetMdlSts.
        On Error GoTo ex

        Dim i As Integer, j As Integer
        Dim OfflineNum2 As Integer, PreAlmNum2 As Integer, AlmNum2 As Integer
        Dim UnitSum As Integer = 0


        SetSysSts = False
        '-------- Write WB/APP total status every scan period
        For i = 0 To NumUnits - 1
            OfflineNum2 = 0 '初值
            PreAlmNum2 = 0
            AlmNum2 = 0

            '-----按机组数量
            For j = 0 + UnitSum To Units(i).NumMdls - 1 + UnitSum
                '-----离线计数
                If Mdls(j).RunningSts <> 2 Then
                    ' Offline means any RunningSts other than 2; SetMdlSts gives such apps MdlSts
                    ' 3, so they do not also count as pre-alarm or alarm.
                    OfflineNum2 = OfflineNum2 + 1
                End If

                '-----预警计数
                If Mdls(j).MdlSts = 1 Then
                    PreAlmNum2 = PreAlmNum2 + 1
                End If

                '-----故障计数
                If Mdls(j).MdlSts = 2 Then
                    AlmNum2 = AlmNum2 + 1
                End If
            Next j
            Units(i).OfflineNum = OfflineNum2
            Units(i).PreAlmNum = PreAlmNum2
            Units(i).AlmNum = AlmNum2
            ' Normal is the remainder, e.g. 5 apps with 1 offline, 1 pre-alarm and 1 alarm leave 2
            ' normal; a negative result is clamped to 0.
            Units(i).NormalNum = Units(i).NumMdls - Units(i).OfflineNum - Units(i).PreAlmNum - Units(i).AlmNum

            Units(i).NormalNum = IIf(Units(i).NormalNum < 0, 0, Units(i).NormalNum)

            ' Each call advances the unchanged-value counter, so how often SetSysSts runs sets how
            ' long the comm timeout lasts.
            Units(i).WBCommSts = CheckCommSts(i)
            ' System status is 1 only when comm status is 1 and WBDBSts equals 3.
            Units(i).WBSysSts = If(Units(i).WBCommSts = 1 And Units(i).WBDBSts = 3, 1, 0)

            UnitSum = UnitSum + Units(i).NumMdls    '指向下一个机组
        Next i
        SetSysSts = True
        Exit Function
ex:
        msgStr = msgStr & "Error: Set WB system status failed!" & vbCrLf
    End Function
    ''' <summary>
    ''' 设置应用状态
    ''' </summary>
    ''' <param name="Num">应用索引</param>
    ''' <returns>布尔值</returns>
    ''' <remarks></remarks>
    Public Function SetMdlSts(ByVal Num As Integer) As Boolean
        ' Sets RunningSts from the run flag and the trigger input, advances the initialization
        ' timer, then derives MdlSts from the three alarm codes. ProcessRaw must already hold
        ' current values, since the trigger is read from it.
        On Error GoTo ex

        Dim PreAlmFlag As Boolean
        Dim AlmFlag As Boolean

        SetMdlSts = False
        PreAlmFlag = False
        AlmFlag = False

        '-----Init running status
        If Mdls(Num).RunStop <> "RUN" Then
            Mdls(Num).RunningSts = 0
        Else
            '-----lean on trigger value receriver from host system.
            If Mdls(Num).ProcessRaw(Mdls(Num).triggerTagNo) < Mdls(Num).TriggerSet Then
                ' A trigger value below its setpoint keeps the app in initialization and restarts
                ' the timer, so the period counts from the last time the trigger was low.
                Mdls(Num).RunningSts = 1
                Mdls(Num).InitElapesdTime = 0.01   'set the init time to the slightly value when (pc1,pc2,pc3)=(50,50,50)
                Mdls(Num).InitStartTime = Now
            Else
                Mdls(Num).RunningSts = 2
                ' 0.009 separates a running timer (0.01 or more) from a finished one (0), so once
                ' the elapsed time passes InitPeriod it is no longer recomputed.
                If Mdls(Num).InitElapesdTime >= 0.009 Then
                    ' Elapsed minutes from whole seconds, e.g. 150 s give 2.5; with InitPeriod 3,
                    ' 200 s give 3.33 and the value is reset to 0.
                    Mdls(Num).InitElapesdTime = DateDiff(DateInterval.Second, Mdls(Num).InitStartTime, Now) / 60 '全局over write.
                    If Mdls(Num).InitElapesdTime <= 0.01 Then
                        Mdls(Num).InitElapesdTime = 0.01 'set the init time to the slightly value when (pc1,pc2,pc3)=(50,50,50)
                    ElseIf Mdls(Num).InitElapesdTime > Mdls(Num).InitPeriod Then
                        Mdls(Num).InitElapesdTime = 0
                    End If
                End If
            End If
        End If

        '----- merge the pre-alert and alarm condition of each app
        AlmFlag = If(Mdls(Num).AlertAlmSts = 2 Or Mdls(Num).SSAlmSts = 2 Or Mdls(Num).PredTAlmSts = 2, True, False)
        PreAlmFlag = If(Mdls(Num).AlertAlmSts = 1 Or Mdls(Num).SSAlmSts = 1 Or Mdls(Num).PredTAlmSts = 1, True, False)

        Select Case Mdls(Num).RunningSts    '-------assign the app status according to running status and condition status
            Case 2  'online
                If AlmFlag Then  'Alert out of normal state
                    Mdls(Num).MdlSts = 2 'alarm
                ElseIf PreAlmFlag Then  'the trend of prc value to alert moves fast
                    Mdls(Num).MdlSts = 1 'pre-alert
                Else 'all pc values re in normal area
                    Mdls(Num).MdlSts = 0 'normal
                End If
            Case Else   'offine or init
                Mdls(Num).MdlSts = 3
        End Select

        SetMdlSts = True
        Exit Function
ex:
        msgStr = msgStr & "Error: Set App status failed: " & Mdls(Num).NameMdl & vbCrLf
    End Function

    ''' <summary>
    ''' Builds, for each rank position, a fixed-width text of the ranked input for the normal,
    ''' dynamic and optimal rankings: contribution, value, tag and description. Ranks hold 1-based
    ''' input numbers from DataSort, so the input index is the rank value minus one. Inputs whose
    ''' ShowTag is "Null" get an empty string.
    ''' </summary>
    Public Function BuildDesc4CtbOutput(ByVal Num As Integer) As Boolean
        Dim TempCtbOrdIndex As Integer
        Dim desc_str As String
        Dim order As Integer
        Dim tmp_str As String
        Try
            '-----build labels in diagnosis out put
            For TempCtbOrdIndex = 0 To Mdls(Num).NumInput - 1
                '-----0: build normal state tag in context messages
                desc_str = ""
                order = Mdls(Num).NCtbOrder(TempCtbOrdIndex) - 1    '---根据排序值取array的位置索引
                If Mdls(Num).ShowTag(order) <> "Null" Then
                    ' Contribution text is cut to 4 characters and padded to 6, e.g. 12.500
                    ' becomes "12.5" plus two spaces.
                    desc_str = FixedString(Mdls(Num).ContrbtNormal(order).ToString("##0.000"), 4, 6, " ")
                    ' Values of magnitude 10000 or more switch to one-decimal scientific notation
                    ' so they fit the column.
                    If Mdls(Num).ProcessRaw(order) >= 10000 Or Mdls(Num).ProcessRaw(order) <= -10000 Then  '////过大数据以科学计数方法分列表示
                        tmp_str = Mdls(Num).ProcessRaw(order).ToString("0.0E+0")
                        desc_str = desc_str & FixedString(tmp_str, 6, 7, " ")
                    Else
                        ' e.g. 345.6789 is cut to "345.6" and padded to 7 characters.
                        tmp_str = Mdls(Num).ProcessRaw(order).ToString("####0.0000")
                        desc_str = desc_str & FixedString(tmp_str, 5, 7, " ")
                    End If
                    desc_str = desc_str & Mdls(Num).ShowTag(order)              '////以下简写为Val取而无单位u用于界面表达格式
                    desc_str = desc_str & "(" & Mdls(Num).ShowDesc(order) & ")"
                Else
                    desc_str = ""
                End If
                Mdls(Num).nctbDesc(TempCtbOrdIndex) = desc_str      'assign the decription of normal state contribution

                '-----1: build dynamic tag in context messages
                desc_str = ""
                order = Mdls(Num).DCtbOrder(TempCtbOrdIndex) - 1
                If Mdls(Num).ShowTag(order) <> "Null" Then
                    desc_str = FixedString(Mdls(Num).ContrbtDynamic(order).ToString("##0.000"), 4, 6, " ")
                    If Mdls(Num).ProcessRaw(order) >= 10000 Or Mdls(Num).ProcessRaw(order) <= -10000 Then
                        tmp_str = Mdls(Num).ProcessRaw(order).ToString("0.0E+0")
                        desc_str = desc_str & FixedString(tmp_str, 6, 7, " ")
                    Else
                        tmp_str = Mdls(Num).ProcessRaw(order).ToString("####0.0000")
                        desc_str = desc_str & FixedString(tmp_str, 5, 7, " ")
                    End If
                    desc_str = desc_str & Mdls(Num).ShowTag(order)
                    desc_str = desc_str & "(" & Mdls(Num).ShowDesc(order) & ")"
                Else
                    desc_str = ""
                End If
                Mdls(Num).dctbDesc(TempCtbOrdIndex) = desc_str

                '-----2: build optimized direction state tag in context messages
                desc_str = ""
                order = Mdls(Num).OCtbOrder(TempCtbOrdIndex) - 1
                If Mdls(Num).ShowTag(order) <> "Null" Then
                    desc_str = FixedString(Mdls(Num).ContrbtOPT(order).ToString("##0.000"), 4, 6, " ")
                    ' The optimal column uses strict comparisons and a width of 6; in its
                    ' scientific branch the pad character is empty, so that text is not padded.
                    If Mdls(Num).ProcessRaw(order) > 10000 Or Mdls(Num).ProcessRaw(order) < -10000 Then
                        tmp_str = Mdls(Num).ProcessRaw(order).ToString("0.0E+0")
                        desc_str = desc_str & FixedString(tmp_str, 6, 6, "")
                    Else
                        tmp_str = Mdls(Num).ProcessRaw(order).ToString("####0.0000")
                        desc_str = desc_str & FixedString(tmp_str, 5, 6, " ")
                    End If

                    '-----check direction option
                    tmp_str = IIf(Mdls(Num).DirectionOPT(order) > 0, "(偏大) ", IIf(Mdls(Num).DirectionOPT(order) < 0, "(偏小) ", "       "))
                    ' A positive direction labels the input as too high and a negative one as too
                    ' low; zero gives seven spaces to keep the columns aligned.
                    desc_str = desc_str & tmp_str

                    desc_str = desc_str & Mdls(Num).ShowTag(order)
                    desc_str = desc_str & "(" & Mdls(Num).ShowDesc(order)
                    ' Guide text is added only when one is configured, i.e. not "Null".
                    If Mdls(Num).ShowGuide(order) <> "Null" Then
                        desc_str = desc_str & ". 提示: " & Mdls(Num).ShowGuide(order) & ")"
                    Else
                        desc_str = desc_str & ")"
                    End If
                Else
                    desc_str = ""
                End If
                Mdls(Num).octbDesc(TempCtbOrdIndex) = desc_str
            Next TempCtbOrdIndex
            Return True
        Catch ex As Exception
            msgStr = msgStr & "Error: BuildDesc4CtbOutput function exception error. App name: " & Mdls(Num).NameMdl & vbCrLf
        End Try
    End Function

    ''' <summary>
    ''' 数值大小排序
    ''' </summary>
    ''' <param name="SrcVal"></param>
    ''' <param name="NumVal"></param>
    ''' <param name="NumOrder"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DataSort(ByRef SrcVal() As Double, ByVal NumVal As Integer, ByRef NumOrder() As Integer) As Boolean
        ' Ranks SrcVal(0 to NumVal-1) in descending order without changing it and writes the
        ' 1-based positions into NumOrder(0 to NumVal-1). Example: 3, 9, 5 gives 2, 3, 1. Equal
        ' values are never swapped with each other.
        On Error GoTo ex

        Dim NumTemp1() As Integer
        Dim i As Integer, j As Integer
        Dim ValueTemp As Double
        Dim OrderTemp As Integer
        Dim ValTemp1() As Double

        DataSort = False

        ' Sized NumVal + 1, and SrcVal(NumVal) is copied too, so SrcVal needs NumVal + 1 elements,
        ' as the ReDim'd app arrays have; that extra slot takes no part in the sort.
        ReDim NumTemp1(NumVal)
        ReDim ValTemp1(NumVal)

        For i = 0 To NumVal
            NumTemp1(i) = i + 1
            ValTemp1(i) = SrcVal(i)
        Next i

        For i = 0 To NumVal - 1
            ValueTemp = ValTemp1(i)
            For j = i To NumVal - 1
                ' Swaps whenever a later value is larger than the current front, so each inner
                ' pass leaves the largest remaining value at position i.
                If ValueTemp < ValTemp1(j) Then
                    ValueTemp = ValTemp1(i)
                    ValTemp1(i) = ValTemp1(j)
                    ValTemp1(j) = ValueTemp
                    ValueTemp = ValTemp1(i)

                    OrderTemp = NumTemp1(i)
                    NumTemp1(i) = NumTemp1(j)
                    NumTemp1(j) = OrderTemp
                End If
            Next j
        Next i

        For i = 0 To NumVal - 1
            NumOrder(i) = NumTemp1(i)
        Next i

        Return True
ex:
        msgStr = msgStr & "Error: Data sort faild." & vbCrLf
        DataSort = False
    End Function
    ''' <summary>
    ''' Cuts SrcStr to at most NumSrc characters and appends AppendChar until the width reaches
    ''' NumTarget, e.g. "345.6789" with 5 and 7 gives "345.6" plus two spaces, and "1.5" with 4 and
    ''' 6 gives "1.5" plus three spaces. Returns an empty string when NumTarget is smaller than
    ''' NumSrc, and with a multi-character AppendChar the result is longer than NumTarget.
    ''' </summary>
    Public Function FixedString(ByVal SrcStr As String, NumSrc As Integer, _
                                NumTarget As Integer, ByVal AppendChar As String) As String
        On Error GoTo ex

        Dim TargetStr As String
        Dim i As Integer
        Dim NumApd As Integer
        Dim LenStr As Integer

        FixedString = ""
        LenStr = Len(SrcStr)
        If NumTarget < NumSrc Then
            '-----Dorp the last characters
            msgStr = msgStr & "Error: Number of target string is too short : " & NumTarget & ". Source String= " & SrcStr & vbCrLf
            Exit Function
        End If
        If LenStr >= NumSrc Then
            NumApd = NumTarget - NumSrc
        Else
            NumApd = NumTarget - LenStr
        End If
        'limit the source string to source character number
        TargetStr = If(LenStr <= NumSrc, SrcStr, Left(SrcStr, NumSrc))
        For i = 0 To NumApd - 1
            TargetStr = TargetStr & AppendChar
        Next i

        FixedString = TargetStr

        Exit Function
ex:
        msgStr = msgStr & "Error: set fixed string faild of : " & SrcStr & vbCrLf
    End Function

    ''' <summary>
    ''' One line per app, followed by a blank line: name, running status, three PC coordinates and
    ''' initialization time. The file is rewritten on every call.
    ''' </summary>
    Public Function CreateBufferFile4Expert() As Boolean
        ' Unlike CreateWritebufferFile, it does not wait for the previous file to be removed
        ' before writing.
        Dim bufferfilefull As String = ParentPath & "ContributionFile4Expert.tmp"
        Dim tmpcontent As String
        Dim i As Integer

        Try
            tmpcontent = ""
            For i = 0 To NumApp - 1
                tmpcontent = tmpcontent & Mdls(i).NameMdl & "," & Mdls(i).RunningSts & "," & Mdls(i).PMCoordinate(0).ToString("f5") _
                    & "," & Mdls(i).PMCoordinate(1).ToString("f5") _
                    & "," & Mdls(i).PMCoordinate(2).ToString("f5") & "," & Mdls(i).InitElapesdTime.ToString("f5")
                tmpcontent = tmpcontent & vbCrLf & vbCrLf
            Next i
            My.Computer.FileSystem.WriteAllText(bufferfilefull, tmpcontent, False, System.Text.Encoding.UTF8)
            Return True
        Catch ex As Exception
            msgStr = msgStr & "Error: WriteContrbtFile function exception error." & vbCrLf
        End Try
    End Function

    ''' <summary>
    ''' Loads one app's .mdl file only when its write time differs from CfgDate. It resizes every
    ''' per-input array, which clears values and history, fills the model parameters, builds the
    ''' app's tags, builds the safe model if the weights call for it, and seeds the value history
    ''' from the newest data file. Any error jumps to the handler with CfgDate unchanged, so the
    ''' next call tries the file again.
    ''' </summary>
    Public Sub ReadMdlCfg(ByVal MdlNumber As Integer)

        On Error GoTo ex

        Dim CfgFile As String
        Dim cfgfileinfo As IO.FileInfo
        Dim contents As String
        Dim array_tmp() As String
        Dim list_tmp() As String
        Dim i As Integer, j As Integer
        Dim input_desc_tags As String
        Dim input_desc As String

        Mdls(MdlNumber).PathDataSrc = RootPath & "APP\" & Mdls(MdlNumber).NameMdl & "\DataSrc\"
        Mdls(MdlNumber).PathMdl = RootPath & "APP\" & Mdls(MdlNumber).NameMdl & "\MDL\"
        Mdls(MdlNumber).PathOutput = RootPath & "APP\" & Mdls(MdlNumber).NameMdl & "\Output\"

        '-----read app's cfg file
        CfgFile = Mdls(MdlNumber).PathMdl & Mdls(MdlNumber).NameMdl & ".mdl"
        cfgfileinfo = My.Computer.FileSystem.GetFileInfo(CfgFile)

        '-----check file date
        If cfgfileinfo.LastWriteTime = Mdls(MdlNumber).CfgDate Then
            ' Unchanged file: the current model is kept; ReadCfg forces a read by setting CfgDate
            ' ten years back.
            Exit Sub
        End If

        '----read updtated cfg file----
        contents = My.Computer.FileSystem.ReadAllText(CfgFile, System.Text.Encoding.UTF8)
        list_tmp = Split(contents, vbCrLf)

        '----1. Input parameters----
        array_tmp = Split(list_tmp(0), ",")
        Mdls(MdlNumber).NumInput = UBound(array_tmp)  '第一个参数为identifier 
        If EnableDebug Then
            msgStr = msgStr & "Num of input of App: " & Mdls(MdlNumber).NameMdl & " is " & Mdls(MdlNumber).NumInput & vbCrLf
        End If


        '----Input declare----
        ReDim Mdls(MdlNumber).TagIn(Mdls(MdlNumber).NumInput)
        ' ReDim without Preserve discards earlier values, so a reload starts from zeros.
        ReDim Mdls(MdlNumber).Xmeans(Mdls(MdlNumber).NumInput)
        ReDim Mdls(MdlNumber).Xweights(Mdls(MdlNumber).NumInput)
        ReDim Mdls(MdlNumber).Xload1(Mdls(MdlNumber).NumInput)
        ReDim Mdls(MdlNumber).Xload2(Mdls(MdlNumber).NumInput)
        ReDim Mdls(MdlNumber).Xload3(Mdls(MdlNumber).NumInput)
        ReDim Mdls(MdlNumber).ShowDesc(Mdls(MdlNumber).NumInput)
        ReDim Mdls(MdlNumber).ShowGuide(Mdls(MdlNumber).NumInput)
        ReDim Mdls(MdlNumber).ShowTag(Mdls(MdlNumber).NumInput)
        ReDim Mdls(MdlNumber).SafeMdlConvFactor(Mdls(MdlNumber).NumInput)

        '----Read input parameters----
        For i = 0 To Mdls(MdlNumber).NumInput - 1
            Mdls(MdlNumber).TagIn(i) = array_tmp(i + 1)
        Next i

        '----Input calculation coeffients----
        array_tmp = Split(list_tmp(1), ",")
        For i = 0 To Mdls(MdlNumber).NumInput - 1
            ' String fields convert implicitly to Double; each coefficient line also starts with a
            ' field that is skipped.
            Mdls(MdlNumber).Xmeans(i) = array_tmp(i + 1)
        Next i

        array_tmp = Split(list_tmp(2), ",")
        For i = 0 To Mdls(MdlNumber).NumInput - 1
            Mdls(MdlNumber).Xweights(i) = array_tmp(i + 1)
        Next i

        array_tmp = Split(list_tmp(3), ",")
        For i = 0 To Mdls(MdlNumber).NumInput - 1
            Mdls(MdlNumber).Xload1(i) = array_tmp(i + 1)
        Next i

        array_tmp = Split(list_tmp(4), ",")
        For i = 0 To Mdls(MdlNumber).NumInput - 1
            Mdls(MdlNumber).Xload2(i) = array_tmp(i + 1)
        Next i

        array_tmp = Split(list_tmp(5), ",")
        For i = 0 To Mdls(MdlNumber).NumInput - 1
            Mdls(MdlNumber).Xload3(i) = array_tmp(i + 1)
        Next i

        '----Tag assignments----
        ReDim Mdls(MdlNumber).TagPC(3)  'tag for principal componet
        ReDim Mdls(MdlNumber).PMCoordinate(3)
        ReDim Mdls(MdlNumber).CoordinateOPT(3) 'optimal principal component,
        ReDim Mdls(MdlNumber).ValueOPT(Mdls(MdlNumber).NumInput)
        ReDim Mdls(MdlNumber).OptAllowance(Mdls(MdlNumber).NumInput)

        ' The tag prefix is name segment 0, a backslash and segment 1, e.g. U1_PUMP gives
        ' U1\PUMP_PC1.PV; the name needs at least one underscore.
        array_tmp = Split(Mdls(MdlNumber).NameMdl, "_")

        Mdls(MdlNumber).TagRiskLevel = array_tmp(0) & "\" & array_tmp(1) & "_X1.H3"
        Mdls(MdlNumber).TagRiskPerct = array_tmp(0) & "\" & array_tmp(1) & "_X1.HH"

        For i = 0 To 2
            Mdls(MdlNumber).TagPC(i) = array_tmp(0) & "\" & array_tmp(1) & "_PC" & i + 1 & ".PV"
            msgStr = msgStr & "Tag name of PC" & i + 1 & " = " & Mdls(MdlNumber).TagPC(i) & vbCrLf
        Next i
        Mdls(MdlNumber).TagRunningSts = array_tmp(0) & "\" & array_tmp(1) & "_STATUS.L5"
        Mdls(MdlNumber).TagAlertAlmSts = array_tmp(0) & "\" & array_tmp(1) & "_STATUS.L4"    'tag for live
        Mdls(MdlNumber).TagSSAlmSts = array_tmp(0) & "\" & array_tmp(1) & "_STATUS.L3"
        Mdls(MdlNumber).TagPredTAlmSts = array_tmp(0) & "\" & array_tmp(1) & "_STATUS.H5"
        Mdls(MdlNumber).TagMdlSts = array_tmp(0) & "\" & array_tmp(1) & "_STATUS.PV"
        Mdls(MdlNumber).TagInputNum = array_tmp(0) & "\" & array_tmp(1) & "_STATUS.HH"

        Mdls(MdlNumber).TagInitElapesdTime = array_tmp(0) & "\" & array_tmp(1) & "_ALMIND.HH"
        Mdls(MdlNumber).TagInitPeriod = array_tmp(0) & "\" & array_tmp(1) & "_ALMIND.LL"

        '----Set to cfg file value
        Mdls(MdlNumber).InitElapesdTime = 0.01   'set the init time to the slightly value when (pc1,pc2,pc3)=(50,50,50)
        ' Starting at 0.01 with the clock set to now arms the initialization timer that SetMdlSts
        ' advances.
        Mdls(MdlNumber).InitStartTime = Now

        '-----Optimally operated values----
        array_tmp = Split(list_tmp(6), ",")
        For i = 0 To Mdls(MdlNumber).NumInput - 1
            Mdls(MdlNumber).ValueOPT(i) = array_tmp(i + 1)
        Next i

        array_tmp = Split(list_tmp(7), ",")
        For i = 0 To 2
            Mdls(MdlNumber).CoordinateOPT(i) = array_tmp(i + 1)
        Next i


        '----read Tags and Description
        array_tmp = Split(list_tmp(8), ",")
        For i = 0 To Mdls(MdlNumber).NumInput - 1
            Mdls(MdlNumber).ShowTag(i) = array_tmp(i + 1)
        Next i

        array_tmp = Split(list_tmp(9), ",")
        For i = 0 To Mdls(MdlNumber).NumInput - 1
            Mdls(MdlNumber).ShowDesc(i) = array_tmp(i + 1)
        Next i

        array_tmp = Split(list_tmp(10), ",")
        For i = 0 To Mdls(MdlNumber).NumInput - 1
            Mdls(MdlNumber).ShowGuide(i) = array_tmp(i + 1)
        Next i

        array_tmp = Split(list_tmp(11), ",")
        Mdls(MdlNumber).triggerTagNo = CInt(array_tmp(1)) - 1  'minus the tag No. for the real array inde
        Mdls(MdlNumber).TagTrigger = Mdls(MdlNumber).TagIn(Mdls(MdlNumber).triggerTagNo)
        Mdls(MdlNumber).TriggerSet = array_tmp(2)
        If UBound(array_tmp) < 3 Then
            '----Default 3
            Mdls(MdlNumber).InitPeriod = 3 '机组重载下的初始化时间
        Else
            Mdls(MdlNumber).InitPeriod = array_tmp(3) '机组重载下的初始化时间
        End If

        '----Checking the cfg file includes the param of Optimal allowance of up/down arrange
        If UBound(list_tmp) >= 12 Then
            '----Checking array value configurtion of allowance
            '----允许公差数据可能为空
            array_tmp = Split(list_tmp(12), ",")
            ' Only a line with at least one value after the identifier is read; otherwise the
            ' allowances stay 0.
            If UBound(array_tmp) >= 1 Then  '避免空数据
                For i = 0 To Mdls(MdlNumber).NumInput - 1
                    Mdls(MdlNumber).OptAllowance(i) = array_tmp(i + 1)
                Next i
            End If
        End If

        '----Constribution-----
        ReDim Mdls(MdlNumber).ContrbtNormal(Mdls(MdlNumber).NumInput)
        ReDim Mdls(MdlNumber).ContrbtDynamic(Mdls(MdlNumber).NumInput)
        ReDim Mdls(MdlNumber).ContrbtOPT(Mdls(MdlNumber).NumInput)
        ReDim Mdls(MdlNumber).DirectionOPT(Mdls(MdlNumber).NumInput)
        ReDim Mdls(MdlNumber).DCtbOrder(Mdls(MdlNumber).NumInput)
        ReDim Mdls(MdlNumber).NCtbOrder(Mdls(MdlNumber).NumInput)
        ReDim Mdls(MdlNumber).OCtbOrder(Mdls(MdlNumber).NumInput)
        ReDim Mdls(MdlNumber).ValueRaw(Mdls(MdlNumber).NumInput)
        ReDim Mdls(MdlNumber).ProcessRaw(Mdls(MdlNumber).NumInput)
        ' History buffer of 12 columns per input; reads shift columns 0 to 9, and the seeding
        ' below fills columns 0 to 10.
        ReDim Mdls(MdlNumber).LastValueRaw(Mdls(MdlNumber).NumInput, 11)
        ReDim Mdls(MdlNumber).LastPMCoord(3)
        ReDim Mdls(MdlNumber).nctbDesc(Mdls(MdlNumber).NumInput)
        ReDim Mdls(MdlNumber).dctbDesc(Mdls(MdlNumber).NumInput)
        ReDim Mdls(MdlNumber).octbDesc(Mdls(MdlNumber).NumInput)

        ReDim Mdls(MdlNumber).tagInputDesc(Mdls(MdlNumber).NumInput)
        ReDim Mdls(MdlNumber).inputDesc(Mdls(MdlNumber).NumInput)

        Mdls(MdlNumber).SafeMdlType = True
        For i = 0 To Mdls(MdlNumber).NumInput - 1
            ' Any weight outside 0.999 to 1.001 clears the flag for good, so the safe model is
            ' built only when all weights are about 1.
            Mdls(MdlNumber).SafeMdlType = If(Mdls(MdlNumber).Xweights(i) > 1.001 Or Mdls(MdlNumber).Xweights(i) < 0.999, False, Mdls(MdlNumber).SafeMdlType)
        Next i

        If Mdls(MdlNumber).SafeMdlType Then
            If Not CreateSafeMdl(MdlNumber) Then
                msgStr = msgStr & "Safe model is not created! App : " & Mdls(MdlNumber).NameMdl & vbCrLf
            End If
        End If

        '-----assign file date
        Mdls(MdlNumber).CfgDate = cfgfileinfo.LastWriteTime
        ' A date ten years back lets any existing data file count as new for FindLatestDataFile.
        Mdls(MdlNumber).DataFileDate = Now.AddYears(-10)
        If DataFile_Read(MdlNumber) Then
            For i = 0 To Mdls(MdlNumber).NumInput - 1
                For j = 0 To 10
                    ' Filling every history column with the current value makes the first dynamic
                    ' residual zero rather than a jump from an all-zero history.
                    Mdls(MdlNumber).LastValueRaw(i, j) = Mdls(MdlNumber).ValueRaw(i)
                Next j
            Next i
        Else
            msgStr = msgStr & "Error: Initialize last raw input value of App: " & Mdls(MdlNumber).NameMdl & vbCrLf
        End If

        '-----desc the app's tag
        list_tmp = Split(Mdls(MdlNumber).NameMdl, "_")

        input_desc_tags = list_tmp(0) & "\" & list_tmp(1) & "_INPUT"

        For i = 0 To Mdls(MdlNumber).NumInput - 1
            input_desc = ""
            If Mdls(MdlNumber).ShowTag(i) <> "Null" Then
                input_desc = input_desc & Mdls(MdlNumber).ShowTag(i)
                input_desc = input_desc & "(" & Mdls(MdlNumber).ShowDesc(i)
                If Mdls(MdlNumber).ShowGuide(i) <> "Null" Then
                    input_desc = input_desc & ". 提示: " & Mdls(MdlNumber).ShowGuide(i) & ")"
                Else
                    input_desc = input_desc & ")"
                End If
            Else
                input_desc = "(Null)"
            End If
            msgStr = msgStr & "mdl/desctag/desc: " & Mdls(MdlNumber).NameMdl & " / " & input_desc_tags & (i + 1).ToString & ".DESC / " & input_desc & vbCrLf
            ' These tag and text pairs are sent only in the one-time write after a cfg load.
            Mdls(MdlNumber).tagInputDesc(i) = input_desc_tags & (i + 1).ToString & ".DESC"       '清单标签
            Mdls(MdlNumber).inputDesc(i) = input_desc       '清单描述
        Next i

        msgStr = msgStr & "App's model updating completed: " & CfgFile & vbCrLf
        Exit Sub
ex:
        msgStr = msgStr & "Error: Read model cfg function of file name: " & CfgFile & ". " & vbCrLf
    End Sub

    ''' <summary>
    ''' Finds the .tmp file with the newest creation time in the app's DataSrc folder and, if it is
    ''' newer than DataFileDate, records it and returns True. Otherwise, or on an error such as an
    ''' empty folder, it clears DataFileName and returns False.
    ''' </summary>
    Public Function FindLatestDataFile(ByVal Num As Integer) As Boolean
        On Error GoTo ex

        Dim i As Integer
        Dim aFiles As ObjectModel.ReadOnlyCollection(Of String)
        Dim bfiles() As IO.FileInfo
        Dim NumFile As Integer
        Dim NumNamesearchEnd As Integer
        Dim tmpTime As DateTime

        FindLatestDataFile = False
        aFiles = My.Computer.FileSystem.GetFiles(Mdls(Num).PathDataSrc & "\", FileIO.SearchOption.SearchTopLevelOnly, "*.tmp")


        NumFile = aFiles.Count
        ReDim bfiles(NumFile)

        For i = 0 To NumFile - 1
            bfiles(i) = My.Computer.FileSystem.GetFileInfo(aFiles(i))
        Next i
        NumNamesearchEnd = NumFile - 1
        ' Starts with the last file and replaces it only with a strictly newer one, so on equal
        ' times the last listed file wins.
        tmpTime = bfiles(NumNamesearchEnd).CreationTime
        For i = 0 To NumFile - 2
            If tmpTime < bfiles(i).CreationTime Then
                NumNamesearchEnd = i
                tmpTime = bfiles(i).CreationTime
            End If
        Next i
        ' Only a file newer than the last one taken counts, so an unchanged folder yields False.
        If bfiles(NumNamesearchEnd).CreationTime > Mdls(Num).DataFileDate Then
            Mdls(Num).DataFileDate = bfiles(NumNamesearchEnd).CreationTime
            Mdls(Num).DataFileName = bfiles(NumNamesearchEnd).FullName
            Return True
        Else
            Mdls(Num).DataFileName = ""
            Return False
        End If

ex:
        Mdls(Num).DataFileName = ""
        msgStr = msgStr & "Error: find latest data file of App : " & Mdls(Num).NameMdl & vbCrLf
    End Function

    Public Function DataFile_Read(ByVal Num As Integer) As Boolean
        On Error GoTo ex

        Dim i As Integer, j As Integer
        Dim tmpContent As String
        Dim tmpArray() As String
        Dim tmpValues() As String
        Dim tmpresult() As String
        Dim NumInputs As Integer

        DataFile_Read = False
        If FindLatestDataFile(Num) Then
            tmpContent = My.Computer.FileSystem.ReadAllText(Mdls(Num).DataFileName, System.Text.Encoding.UTF8)
            tmpArray = Split(tmpContent, vbCrLf)
            tmpValues = Split(tmpArray(1), ",")
            tmpresult = Split(tmpArray(2), ",")
            '检查参数数量
            NumInputs = UBound(tmpValues) + 1

            If NumInputs <> Mdls(Num).NumInput Then
                msgStr = msgStr & "Error: Number of inputs (" & NumInputs & ") is different from model (" & Mdls(Num).NumInput & ") of App : " & Mdls(Num).NameMdl & vbCrLf
                Return DataFile_Read
            End If

            '复制参数
            For i = 0 To NumInputs - 1
                For j = 9 To 1 Step -1
                    Mdls(Num).LastValueRaw(i, j) = Mdls(Num).LastValueRaw(i, j - 1)
                Next j
                Mdls(Num).LastValueRaw(i, 0) = Mdls(Num).ValueRaw(i)
                Mdls(Num).ValueRaw(i) = tmpValues(i)
                Mdls(Num).ProcessRaw(i) = tmpresult(i)
            Next i

            Return True
        End If
        Exit Function
ex:
        msgStr = msgStr & "Error: Read data file of App : " & Mdls(Num).NameMdl & vbCrLf
    End Function

    ''' <summary>
    ''' Divides each contribution by 100 / (NumInput + 1), expressing it as a multiple of that
    ''' share, e.g. 4 inputs give a divisor of 20 and a contribution of 40 becomes 2.
    ''' </summary>
    Public Function ScaleContrbtToAvg(ByVal Num As Integer) As Boolean
        On Error GoTo ex


        Dim i As Integer
        Dim BaseNormal As Double
        Dim BaseDynamic As Double
        Dim Residual() As Double
        Dim DeltaXnormal() As Double, DeltaXdynamic() As Double
        Dim DeltaXopt() As Double
        Dim TotContrbtNorm As Double, TotContrbtDyn As Double, TotContrbtOPT As Double
        Dim TotPctNorm As Double, TotPctDyn As Double, TotPctOPT As Double
        Dim AvgPct As Double

        ScaleContrbtToAvg = False
        ReDim DeltaXnormal(Mdls(Num).NumInput)
        ReDim DeltaXdynamic(Mdls(Num).NumInput)
        ReDim Residual(Mdls(Num).NumInput)
        Dim TotNumInput As Integer
        TotPctNorm = 0
        TotPctDyn = 0
        TotNumInput = 0
        TotPctOPT = 0

        AvgPct = 100 / (Mdls(Num).NumInput + 1)
        For i = 0 To Mdls(Num).NumInput - 1
            '-----scale the contributions to the average value
            Mdls(Num).ContrbtNormal(i) = Mdls(Num).ContrbtNormal(i) / AvgPct
            Mdls(Num).ContrbtDynamic(i) = Mdls(Num).ContrbtDynamic(i) / AvgPct
            Mdls(Num).ContrbtOPT(i) = Mdls(Num).ContrbtOPT(i) / AvgPct
        Next i

        Return True

ex:
        msgStr = msgStr & "Error: Del minor contribution function of App : " & Mdls(Num).NameMdl & vbCrLf
    End Function

    ''' <summary>
    ''' 计算贡献值
    ''' </summary>
    ''' <param name="Num">应用索引</param>
    ''' <returns>布尔值</returns>
    ''' <remarks></remarks>
    Public Function Contrbt_calc(ByVal Num As Integer) As Boolean
        ' Each input gets three scores, each on a 0..100 scale: normal (weighted value minus
        ' mean), dynamic (change against the oldest kept sample) and optimal (distance from the
        ' optimal value, outside the allowance band). Inputs whose ShowTag is "Null" score 0. The
        ' orders are taken from these percentages before ScaleContrbtToAvg rescales them. Scaling by
        ' one common factor keeps the orders valid.
        On Error GoTo ex

        Dim i As Integer
        Dim BaseNormal As Double
        Dim BaseDynamic As Double
        Dim BaseOPT As Double
        Dim ResidualA() As Double
        Dim DeltaXnormal() As Double, DeltaXdynamic() As Double
        Dim DeltaXopt() As Double
        Dim TotInputNumBuff As Double = 0
        Dim CtbWeight() As Double
        Dim ResidualSafe() As Double, DeltaCtbSafeNormal() As Double, DeltaCtbSafeDyn() As Double, DeltaCtbSafeOPT() As Double
        Dim BaseNormalSafe As Double, BaseDynamicSafe As Double, BaseOPTSafe As Double
        Dim TotCtbSafeNormal As Double, TotCtbSafeDyn As Double, TotCtbSafeOPT As Double

        Contrbt_calc = False
        BaseNormal = 0#
        ReDim CtbWeight(3)     'the weight coefficient of contributions

        BaseDynamic = 0#
        BaseOPT = 0

        ReDim ResidualA(Mdls(Num).NumInput)

        ReDim DeltaXnormal(Mdls(Num).NumInput)    'dim delta X diff variables
        ReDim DeltaXdynamic(Mdls(Num).NumInput)
        ReDim DeltaXopt(Mdls(Num).NumInput)    'dim delta X diff variables

        '-----------------------------------------------------
        '//Solving quesions:创建安全模型，检查应用残差贡献
        ReDim ResidualSafe(Mdls(Num).NumInput)
        ReDim DeltaCtbSafeNormal(Mdls(Num).NumInput)
        ReDim DeltaCtbSafeDyn(Mdls(Num).NumInput)
        ReDim DeltaCtbSafeOPT(Mdls(Num).NumInput)
        '-----------------------------------------------------

        '----calculate the residual, residual value of raw value of the 1st order input x()-Xmean() 
        'to remove the biased term

        '----Safe model contribution calculation----
        '----对比度安全模型计算
        VectorElemtMultiply(Mdls(Num).ValueRaw, Mdls(Num).Xweights, Mdls(Num).NumInput, ResidualSafe)
        ' The normal residual of each input is its weighted value minus its mean, e.g. value 60,
        ' weight 1 and mean 50 give 10; it is then multiplied by each of the three loadings
        ' separately.
        VectorMinus(ResidualSafe, Mdls(Num).Xmeans, Mdls(Num).NumInput, ResidualA) 'ResidualA process value - safe mean value
        VectorElemtMultiply(ResidualA, Mdls(Num).Xload1, Mdls(Num).NumInput, DeltaCtbSafeNormal)
        VectorElemtMultiply(ResidualA, Mdls(Num).Xload2, Mdls(Num).NumInput, DeltaCtbSafeDyn)
        VectorElemtMultiply(ResidualA, Mdls(Num).Xload3, Mdls(Num).NumInput, DeltaCtbSafeOPT)

        '----Output contributions----
        '----输出贡献计算-----
        TotCtbSafeNormal = 0
        TotCtbSafeDyn = 0
        TotCtbSafeOPT = 0
        For i = 0 To Mdls(Num).NumInput - 1
            If Mdls(Num).ShowTag(i) <> "Null" Then
                ' Absolute terms are summed per axis over visible inputs only; hidden inputs are
                ' zeroed so they add nothing to the totals.
                DeltaCtbSafeNormal(i) = Math.Abs(DeltaCtbSafeNormal(i))
                TotCtbSafeNormal = TotCtbSafeNormal + DeltaCtbSafeNormal(i)
                DeltaCtbSafeDyn(i) = Math.Abs(DeltaCtbSafeDyn(i))
                TotCtbSafeDyn = TotCtbSafeDyn + DeltaCtbSafeDyn(i)
                DeltaCtbSafeOPT(i) = Math.Abs(DeltaCtbSafeOPT(i))
                TotCtbSafeOPT = TotCtbSafeOPT + DeltaCtbSafeOPT(i)
            Else
                DeltaCtbSafeNormal(i) = 0
                DeltaCtbSafeDyn(i) = 0
                DeltaCtbSafeOPT(i) = 0
                ResidualSafe(i) = 0
                BaseNormalSafe = 0
                BaseDynamicSafe = 0
                BaseOPTSafe = 0
            End If
            Mdls(Num).ContrbtNormal(i) = 0
        Next i

        CtbWeight(0) = 0.333333
        CtbWeight(1) = 0.333333
        CtbWeight(2) = 0.333333
        For i = 0 To Mdls(Num).NumInput - 1
            ' Each axis yields the input's share of that axis total; the three shares are averaged
            ' with weights 0.333333 and scaled to 100. Example: two inputs whose terms are 3 and 1
            ' on every axis get about 75 and 25. The 0.00001 keeps an all-zero total from dividing
            ' by zero and then gives every input 0.
            Mdls(Num).ContrbtNormal(i) = Mdls(Num).ContrbtNormal(i) _
                + (CtbWeight(0) * DeltaCtbSafeNormal(i) / (TotCtbSafeNormal + 0.00001) _
                + CtbWeight(1) * DeltaCtbSafeDyn(i) / (TotCtbSafeDyn + 0.00001) _
                + CtbWeight(2) * DeltaCtbSafeOPT(i) / (TotCtbSafeOPT + 0.00001)) * 100
        Next i

        '----Dynamic
        '----Based state and delta Xs
        '----Residual value of input = raw data of every index - last data of this index
        '/////Calculation current value minus the last value

        '----Assign the dynamic residual value
        For i = 0 To Mdls(Num).NumInput - 1
            ' The dynamic residual compares with the oldest kept sample, column 9 of the history,
            ' and applies weights but no mean, because the mean cancels in a difference.
            ResidualA(i) = Mdls(Num).ValueRaw(i) - Mdls(Num).LastValueRaw(i, 9)
        Next i

        '----Weight factors
        VectorElemtMultiply(ResidualA, Mdls(Num).Xweights, Mdls(Num).NumInput, ResidualSafe)

        '----Dynamic contribution calculation----
        BaseNormalSafe = VectorMultiply(ResidualSafe, Mdls(Num).Xload1, Mdls(Num).NumInput)
        BaseDynamicSafe = VectorMultiply(ResidualSafe, Mdls(Num).Xload2, Mdls(Num).NumInput)
        BaseOPTSafe = VectorMultiply(ResidualSafe, Mdls(Num).Xload3, Mdls(Num).NumInput)

        VectorElemtMultiply(ResidualSafe, Mdls(Num).Xload1, Mdls(Num).NumInput, DeltaCtbSafeNormal)
        VectorElemtMultiply(ResidualSafe, Mdls(Num).Xload2, Mdls(Num).NumInput, DeltaCtbSafeDyn)
        VectorElemtMultiply(ResidualSafe, Mdls(Num).Xload3, Mdls(Num).NumInput, DeltaCtbSafeOPT)

        TotCtbSafeNormal = 0
        TotCtbSafeDyn = 0
        TotCtbSafeOPT = 0
        For i = 0 To Mdls(Num).NumInput - 1

            If Mdls(Num).ShowTag(i) <> "Null" Then
                DeltaCtbSafeNormal(i) = Math.Abs(DeltaCtbSafeNormal(i))

                TotCtbSafeNormal = TotCtbSafeNormal + DeltaCtbSafeNormal(i)
                DeltaCtbSafeDyn(i) = Math.Abs(DeltaCtbSafeDyn(i))
                TotCtbSafeDyn = TotCtbSafeDyn + DeltaCtbSafeDyn(i)
                DeltaCtbSafeOPT(i) = Math.Abs(DeltaCtbSafeOPT(i))
                TotCtbSafeOPT = TotCtbSafeOPT + DeltaCtbSafeOPT(i)
            Else
                DeltaCtbSafeNormal(i) = 0
                DeltaCtbSafeDyn(i) = 0
                DeltaCtbSafeOPT(i) = 0
                ResidualSafe(i) = 0
                BaseNormalSafe = 0
                BaseDynamicSafe = 0
                BaseOPTSafe = 0
            End If
            Mdls(Num).ContrbtDynamic(i) = 0
        Next i

        CtbWeight(0) = 0.333333
        CtbWeight(1) = 0.333333
        CtbWeight(2) = 0.333333
        For i = 0 To Mdls(Num).NumInput - 1
            Mdls(Num).ContrbtDynamic(i) = Mdls(Num).ContrbtDynamic(i) _
                + (CtbWeight(0) * DeltaCtbSafeNormal(i) / (TotCtbSafeNormal + 0.00001) _
                + CtbWeight(1) * DeltaCtbSafeDyn(i) / (TotCtbSafeDyn + 0.00001) _
                + CtbWeight(2) * DeltaCtbSafeOPT(i) / (TotCtbSafeOPT + 0.00001)) * 100
        Next i

        '----Optimal coordinate calculation----
        '----Calculate the optimal residual vector----
        For i = 0 To Mdls(Num).NumInput - 1
            ' The optimal residual is the value minus its optimum, shrunk toward 0 by the
            ' allowance: value 105, optimum 100 and allowance 2 give 3 and direction +1, while
            ' value 99 gives 0 and direction 0.
            ResidualA(i) = Mdls(Num).ValueRaw(i) - Mdls(Num).ValueOPT(i)
            '----去除允许公差数据后的残差-------
            ResidualA(i) = IIf(Math.Abs(ResidualA(i)) <= Mdls(Num).OptAllowance(i), 0, IIf(ResidualA(i) > Mdls(Num).OptAllowance(i), ResidualA(i) - Mdls(Num).OptAllowance(i), ResidualA(i) + Mdls(Num).OptAllowance(i)))
            '----记录运行方向[上/下]----
            Mdls(Num).DirectionOPT(i) = IIf(ResidualA(i) > 0, 1, IIf(ResidualA(i) < 0, -1, 0))
        Next i

        ' Weights are applied after the allowance is removed, so the allowance is in raw units.
        VectorElemtMultiply(ResidualA, Mdls(Num).Xweights, Mdls(Num).NumInput, ResidualSafe)    'remove the biased value and residua values
        BaseNormalSafe = VectorMultiply(ResidualSafe, Mdls(Num).Xload1, Mdls(Num).NumInput)
        BaseDynamicSafe = VectorMultiply(ResidualSafe, Mdls(Num).Xload2, Mdls(Num).NumInput)
        BaseOPTSafe = VectorMultiply(ResidualSafe, Mdls(Num).Xload3, Mdls(Num).NumInput)

        'remove one independant input to the normal space
        VectorElemtMultiply(ResidualSafe, Mdls(Num).Xload1, Mdls(Num).NumInput, DeltaCtbSafeNormal)
        VectorElemtMultiply(ResidualSafe, Mdls(Num).Xload2, Mdls(Num).NumInput, DeltaCtbSafeDyn)
        VectorElemtMultiply(ResidualSafe, Mdls(Num).Xload3, Mdls(Num).NumInput, DeltaCtbSafeOPT)

        'Calculate the total residual energy
        TotCtbSafeNormal = 0
        TotCtbSafeDyn = 0
        TotCtbSafeOPT = 0

        For i = 0 To Mdls(Num).NumInput - 1
            If Mdls(Num).ShowTag(i) <> "Null" Then
                DeltaCtbSafeNormal(i) = Math.Abs(DeltaCtbSafeNormal(i))
                TotCtbSafeNormal = TotCtbSafeNormal + DeltaCtbSafeNormal(i)
                DeltaCtbSafeDyn(i) = Math.Abs(DeltaCtbSafeDyn(i))
                TotCtbSafeDyn = TotCtbSafeDyn + DeltaCtbSafeDyn(i)
                DeltaCtbSafeOPT(i) = Math.Abs(DeltaCtbSafeOPT(i))
                TotCtbSafeOPT = TotCtbSafeOPT + DeltaCtbSafeOPT(i)
            Else
                DeltaCtbSafeNormal(i) = 0
                DeltaCtbSafeDyn(i) = 0
                DeltaCtbSafeOPT(i) = 0
                ResidualSafe(i) = 0
                BaseNormalSafe = 0
                BaseDynamicSafe = 0
                BaseOPTSafe = 0
            End If
            Mdls(Num).ContrbtOPT(i) = 0
        Next i

        CtbWeight(0) = 0.333333
        CtbWeight(1) = 0.333333
        CtbWeight(2) = 0.333333
        For i = 0 To Mdls(Num).NumInput - 1
            Mdls(Num).ContrbtOPT(i) = Mdls(Num).ContrbtOPT(i) _
                + (CtbWeight(0) * DeltaCtbSafeNormal(i) / (TotCtbSafeNormal + 0.00001) _
                + CtbWeight(1) * DeltaCtbSafeDyn(i) / (TotCtbSafeDyn + 0.00001) _
                + CtbWeight(2) * DeltaCtbSafeOPT(i) / (TotCtbSafeOPT + 0.00001)) * 100
        Next i

        '----使用多数据排序重载函数
        '----输出正常状态下的贡献数组
        DataSort(Mdls(Num).ContrbtNormal, Mdls(Num).NumInput, Mdls(Num).NCtbOrder)

        '----Update the order in dynamic change
        DataSort(Mdls(Num).ContrbtDynamic, Mdls(Num).NumInput, Mdls(Num).DCtbOrder)

        '----Update the order in optimal direction
        DataSort(Mdls(Num).ContrbtOPT, Mdls(Num).NumInput, Mdls(Num).OCtbOrder)

        '----Scale the contributions to the average share
        ScaleContrbtToAvg(Num)

        '-----build labels in diagnosis out put
        If Not BuildDesc4CtbOutput(Num) Then
            ' Returning here gives False, although the contributions, ranks and scaling are
            ' already stored.
            Exit Function
        End If

        Return True
ex:
        msgStr = msgStr & "Error: Contrbt_calc function exception error. App name: " & Mdls(Num).NameMdl & vbCrLf
    End Function
    ''' <summary>
    ''' 在线PCA计算
    ''' </summary>
    ''' <param name="Num">应用索引</param>
    ''' <returns>布尔值</returns>
    ''' <remarks></remarks>
    Public Function PCA_calc(ByVal Num As Integer) As Boolean
        ' Blend weight of the previous coordinates in the smoothing step below.
        Dim FilterCoeff As Double = 0.1
        Dim i As Integer
        Dim valueWeighted() As Double, meancentered() As Double
        PCA_calc = False

        ReDim valueWeighted(Mdls(Num).NumInput)
        ReDim meancentered(Mdls(Num).NumInput)
        Try
            '----Calculate 3PC coordinate----
            If Mdls(Num).RunningSts = 1 Or Mdls(Num).RunningSts = 0 Then
                ' Stopped or initializing apps get zero coordinates before smoothing, so they end
                ' up at one tenth of the previous coordinates.
                For i = 0 To 2
                    Mdls(Num).PMCoordinate(i) = 0
                Next i
                msgStr = msgStr & "Application is disable or the equipment is shutdown. App name: " & Mdls(Num).NameMdl & vbCrLf
            Else
                VectorElemtMultiply(Mdls(Num).ValueRaw, Mdls(Num).Xweights, Mdls(Num).NumInput, valueWeighted)
                VectorMinus(valueWeighted, Mdls(Num).Xmeans, Mdls(Num).NumInput, meancentered)
                ' Coordinate k is the dot product of the weighted, mean-centred inputs with
                ' loading vector k.
                Mdls(Num).PMCoordinate(0) = VectorMultiply(meancentered, Mdls(Num).Xload1, Mdls(Num).NumInput)
                Mdls(Num).PMCoordinate(1) = VectorMultiply(meancentered, Mdls(Num).Xload2, Mdls(Num).NumInput)
                Mdls(Num).PMCoordinate(2) = VectorMultiply(meancentered, Mdls(Num).Xload3, Mdls(Num).NumInput)
            End If


            For i = 0 To 2
                ' Example: projection 10 and previous 20 give 10 * 0.9 + 20 * 0.1 = 11.
                ' LastPMCoord is filled by ReadBufferFile; this function does not update it.
                Mdls(Num).PMCoordinate(i) = Mdls(Num).PMCoordinate(i) * (1 - FilterCoeff) + Mdls(Num).LastPMCoord(i) * FilterCoeff
            Next i

            PCA_calc = True

        Catch ex As Exception
            msgStr = msgStr & "Error: Model calculaiton function exception error on Model no. " & Num + 1 & " : " & Mdls(Num).NameMdl & vbCrLf
        End Try
    End Function

    ''' <summary>
    ''' 向量相乘
    ''' </summary>
    ''' <param name="V1">数组1</param>
    ''' <param name="V2">数组2</param>
    ''' <param name="ElemNum">元素数量</param>
    ''' <param name="ResultV">相乘后数组</param>
    ''' <remarks></remarks>
    Public Sub VectorElemtMultiply(ByRef V1() As Double, ByRef V2() As Double, ByVal ElemNum As Integer, ByRef ResultV() As Double)
        ' Element-wise product of the first ElemNum elements into ResultV, which must already be
        ' sized; an index error ends the loop without a message and leaves the rest of ResultV as
        ' it was.
        On Error GoTo ex
        Dim i As Integer
        For i = 0 To ElemNum - 1
            ResultV(i) = V1(i) * V2(i)
        Next i
ex:
    End Sub

    ''' <summary>
    ''' 向量乘积
    ''' </summary>
    ''' <param name="V1">数组1</param>
    ''' <param name="V2">数组2</param>
    ''' <param name="ElemNum">元素数量</param>
    ''' <returns>乘积值</returns>
    ''' <remarks></remarks>
    Public Function VectorMultiply(ByRef V1() As Double, ByRef V2() As Double, ByVal ElemNum As Integer) As Double
        ' Dot product of the first ElemNum elements; on an index error it returns the sum
        ' accumulated so far.
        Dim i As Integer
        Dim rtnvalue As Double = 0

        On Error GoTo ex

        For i = 0 To ElemNum - 1
            rtnvalue = rtnvalue + (V1(i) * V2(i))
        Next i
ex:
        Return rtnvalue
    End Function

    ''' <summary>
    ''' 向量相减
    ''' </summary>
    ''' <param name="V1">数组1</param>
    ''' <param name="V2">数组2</param>
    ''' <param name="ElemNum">元素数量</param>
    ''' <param name="ResultV">相减后数组</param>
    ''' <remarks></remarks>
    Public Sub VectorMinus(ByRef V1() As Double, ByRef V2() As Double, ByVal ElemNum As Integer, ByRef ResultV() As Double)
        ' Element-wise V1 minus V2 into ResultV; an error ends the loop without a message.
        Dim i As Integer

        On Error GoTo ex

        For i = 0 To ElemNum - 1
            ResultV(i) = V1(i) - V2(i)
        Next i
ex:
    End Sub
    ''' <summary>
    ''' 读配置文件
    ''' </summary>
    ''' <returns>布尔值</returns>
    ''' <remarks></remarks>

    Public Function ReadCfg() As Boolean
        ' Reloads the engine cfg only when its write time has changed: host settings and unit
        ' count first, then for each unit its name, app count and app lines, loading each app
        ' through ReadMdlCfg. It then sets the global roles, checks the license and the app limit,
        ' and builds the write-buffer tag lists. A failed license or limit check returns False
        ' before CfgFileDate is updated, so the file is read again on the next call.
        On Error GoTo ex

        Dim cfgfileinfo As IO.FileInfo
        Dim i As Integer
        Dim contents As String, list_tmp() As String, array_tmp() As String
        Dim j As Integer, k As Integer
        Dim Num_head As Integer
        Dim UnitMdlList() As Integer

        ReadCfg = False

        '-----check file stat
        cfgfileinfo = My.Computer.FileSystem.GetFileInfo(CfgFileName)

        '----Check config change------
        If cfgfileinfo.LastWriteTime = CfgFileDate Then
            Exit Function
        End If

        msgStr = msgStr & "Start reading new cfg parameters ..." & vbCrLf
        '-----start configuration-----
        'configure the dll and host connection
        contents = My.Computer.FileSystem.ReadAllText(CfgFileName, System.Text.Encoding.UTF8)
        list_tmp = Split(contents, vbCrLf)
        array_tmp = Split(list_tmp(0), "=")
        Dim RemoteLicense As String = array_tmp(1)
        array_tmp = Split(list_tmp(1), "=")
        RemoteSvrIP = array_tmp(1)
        array_tmp = Split(list_tmp(2), "=")
        RemoteSvrPort = array_tmp(1)
        array_tmp = Split(list_tmp(3), "=")
        LocalIP = array_tmp(1)
        array_tmp = Split(list_tmp(4), "=")
        LocalPort = array_tmp(1)

        '-------number of units
        array_tmp = Split(list_tmp(5), "=")
        NumUnits = array_tmp(1)
        msgStr = msgStr & "Total number of units is :  " & NumUnits & vbCrLf

        '-----Check debug ID flag

        If list_tmp(6) = "" Then    '######ver 5.5 and below
            debugShowMsg = "N"
            Num_head = 8

            msgStr = msgStr & "Engine Version is ver. 5.5 and below" & vbCrLf & _
                    "debug show flag = " & debugShowMsg & vbCrLf
        Else
            array_tmp = Split(list_tmp(6), "=")
            debugShowMsg = array_tmp(1)
            Num_head = 9
            msgStr = msgStr & "Engine Version is ver. 5.6 and above" & vbCrLf & _
                    "debug show flag = " & debugShowMsg & vbCrLf
        End If

        ' ReDim without Preserve drops all earlier unit and app state on each reload.
        ReDim Units(NumUnits - 1)  'define the data object for units
        ReDim UnitMdlList(NumUnits + 1)

        ' Sized by the licensed maximum rather than by the count read, so a cfg listing more apps
        ' than there are slots raises before the limit check below.
        ReDim Mdls(CustomerInfo.MaxMdlNum + 1)   'define the data object for Apps

        UnitMdlList(0) = 0
        k = 0 '-----k取list_tmp(k)数组的地址值
        NumApp = 0

        '----获取机组参数
        For i = 0 To NumUnits - 1

            Units(i).TotInputNum = 0   'assign initial value

            msgStr = msgStr & "Parameters of Unit no. : " & i + 1 & vbCrLf
            ' Unit block: line Num_head + k holds the unit name, the next line the app count, then
            ' one line per app.
            array_tmp = Split(list_tmp(Num_head + k), "=")
            Units(i).UnitName = array_tmp(1)

            array_tmp = Split(list_tmp(Num_head + 1 + k), "=")
            Units(i).NumMdls = array_tmp(1)
            msgStr = msgStr & "Unit no. / Name / number of models : " & i + 1 & " / " & Units(i).UnitName & " / " & Units(i).NumMdls & vbCrLf

            '-----准备获取APPs
            For j = 0 To Units(i).NumMdls - 1
                ' App line: field 1 is the app name and field 2 starts with the run flag before
                ' the first comma, e.g. "APP1=U1_PUMP=RUN,..." gives RunStop "RUN".
                array_tmp = Split(list_tmp(j + Num_head + 2 + k), "=")
                'specify the model numebr of the unit
                Mdls(j + NumApp).NameMdl = array_tmp(1)
                Mdls(j + NumApp).RunStop = Split(array_tmp(2), ",")(0)
                ' A date ten years back makes ReadMdlCfg load the .mdl file even if an earlier
                ' load recorded the same date.
                Mdls(j + NumApp).CfgDate = Now.AddYears(-10)
                msgStr = msgStr & "Model CFG file date/time is initialized by " & Mdls(j + NumApp).CfgDate & vbCrLf
                ReadMdlCfg(j + NumApp)
                Mdls(j + NumApp).UnitNo = i + 1
                Units(i).TotInputNum = Units(i).TotInputNum + Mdls(j + NumApp).NumInput
            Next j

            '-----Identified one of models which should run firstly to make sure the communicatoin to 3rd sources 
            Units(i).TagCheckWBComm = ""
            For j = 0 To Units(i).NumMdls - 1
                If Mdls(j + NumApp).RunStop = "RUN" Then
                    ' The first input of the unit's first RUN app becomes its comm check tag,
                    ' which ReadBufferFile and CheckCommSts watch.
                    Units(i).TagCheckWBComm = Mdls(j + NumApp).TagIn(0)
                    Units(i).checkWBCommMdlNo = j + NumApp
                    msgStr = msgStr & "Set comm tag: " & Mdls(j + NumApp).NameMdl & " / " & Units(i).TagCheckWBComm & vbCrLf
                    Exit For
                Else
                    msgStr = msgStr & "Did Not set comm tag in App: " & Mdls(j + NumApp).NameMdl & vbCrLf
                End If
            Next j

            msgStr = msgStr & "Completed cfg reading of Unit " & i + 1 & ". Step 1" & vbCrLf
            '-----Error handling to make sure the first model is running
            If Units(i).TagCheckWBComm = "" Then
                msgStr = msgStr & "Due to the communication tag had not been defined, all Apps stopped in unit " & Units(i).UnitName & vbCrLf
            End If
            '-----CLEAR DB(remote)/COMM status
            Units(i).WBDBSts = 0
            ' Resetting the counter restarts the comm timeout after a reload.
            Units(i).WBCommCounter = 0


            '-----CLEAR PATTERN COUNTER-----
            Units(i).OfflineNum = 0
            Units(i).PreAlmNum = 0
            Units(i).AlmNum = 0
            Units(i).NormalNum = 0
            msgStr = msgStr & "Completed cfg reading of Unit " & i + 1 & ". Step 2" & vbCrLf

            '-----GET COMM STS-----
            Units(i).WBCommSts = 0
            '-----GET Sys STS-----
            Units(i).WBSysSts = 0

            ' Unit status tags are the unit name, a backslash and a WB_STATUS field, e.g.
            ' U1\WB_STATUS.PV.
            Units(i).TagWBSysSts = Units(i).UnitName & "\" & "WB_STATUS.PV"

            Units(i).TagTotalNum = Units(i).UnitName & "\" & "WB_STATUS.L5"
            Units(i).TagOfflineNum = Units(i).UnitName & "\" & "WB_STATUS.L4"
            Units(i).TagPreAlmNum = Units(i).UnitName & "\" & "WB_STATUS.L3"
            Units(i).TagAlmNum = Units(i).UnitName & "\" & "WB_STATUS.H5"
            msgStr = msgStr & "Completed cfg reading of Unit " & i + 1 & ". Step 3" & vbCrLf

            Units(i).TagNormalNum = Units(i).UnitName & "\" & "WB_STATUS.HI"
            Units(i).TagTotInputNum = Units(i).UnitName & "\" & "WB_STATUS.LL"

            Units(i).TagWBCommSts = Units(i).UnitName & "\" & "WB_STATUS.H4"
            Units(i).TagWBDBSts = Units(i).UnitName & "\" & "WB_STATUS.H3"
            msgStr = msgStr & "Completed cfg reading of Unit " & i + 1 & ". Step 4" & vbCrLf

            '-----accumlate the total number of Apps
            NumApp = NumApp + Units(i).NumMdls

            UnitMdlList(i + 1) = 4 + Units(i).NumMdls
            '-----计算模型实际偏移
            k = k + UnitMdlList(i + 1)
            msgStr = msgStr & "Completed cfg reading of Unit " & i + 1 & ". Step 5" & vbCrLf

        Next i

        ' Must come after the unit loop, since the roles come from app names, and before
        ' CreateTagList4WriteBufferFile, which copies the global tags it sets.
        Init_Global_Statistic()

        msgStr = msgStr & "The total number of apps is " & NumApp & vbCrLf


        ' Compares the remote IP and license name from the cfg with CustomerInfo; on a mismatch
        ' everything stays loaded but the function returns False.
        If RemoteSvrIP <> CustomerInfo.LicenseIP Or RemoteLicense <> CustomerInfo.LicenseName Then
            msgStr = msgStr & "Warning: The license is only for GALLENEX end-user！" & vbCrLf
            msgStr = msgStr & "警告:本授权仅供APM使用。其它用户请合法获取您的授权！" & vbCrLf
            Exit Function
        End If

        If NumApp > CustomerInfo.MaxMdlNum Then
            msgStr = msgStr & "Warning: Total number of applications is over limit (" & CustomerInfo.MaxMdlNum & ")." & vbCrLf
            msgStr = msgStr & "警告:在线应用已经超过授权数量(" & CustomerInfo.MaxMdlNum & ")。" & vbCrLf
            Exit Function
        End If

        ' Recorded only after both checks pass.
        CfgFileDate = cfgfileinfo.LastWriteTime

        '配置容器写信息
        If Not CreateTagList4WriteBufferFile() Then
            msgStr = msgStr & "Error: Create tag list for Write-Buffer File failed. " & vbCrLf
            Exit Function
        End If
        ' Makes the next CreateWritebufferFile send the one-time lists.
        firstCreateWritebufferFileFlag = True

        msgStr = msgStr & "Write(Once)-buffer file/ Dbl tag list: " & vbCrLf & _
        tagList4WriteBufferOnce(0) & vbCrLf
        msgStr = msgStr & "Write(Once)-buffer file/ String tag list: " & vbCrLf & _
            tagList4WriteBufferOnce(1) & vbCrLf

        msgStr = msgStr & "Write(EachCycle)-buffer/ file Dbl tag list: " & vbCrLf & _
        tagList4WriteBufferEachcycle(0) & vbCrLf
        msgStr = msgStr & "Write(EachCycle)-buffer file/ String tag list: " & vbCrLf & _
            tagList4WriteBufferEachcycle(1) & vbCrLf

        '----Completed Updating CFG parameter----
        ReadCfg = True
        msgStr = msgStr & "Load pattern engine cfg file successfully." & vbCrLf
        Exit Function
ex:
        msgStr = msgStr & "Error: ReadCfg Function exception error." & vbCrLf
    End Function
End Module
