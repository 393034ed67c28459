Imports System.IO
Imports Microsoft.Win32
Imports System.Threading
Partial Module PMMngeModule
    ''' <summary>
    ''' One analysis model. TagOut holds at least NumOut entries, each a tag name with an optional
    ''' ".attribute". NameMdl is used as "unit_part", and the text after the first underscore is
    ''' read by PasteApp and AllTagList.
    ''' </summary>
    Public Structure MDL_Struct
        Public EnableAlmEmail As String
        Public EnablePreAltEmail As String
        Public EnableSSAlmEmail As String
        Public EnableSSPreAltEmail As String

        Public newPara4 As String
        Public newPara5 As String
        Public newPara6 As String
        Public newPara7 As String
        Public newPara8 As String
        Public newPara9 As String
        Public newPara10 As String
        Public newPara11 As String
        Public newPara12 As String
        Public newPara13 As String
        Public newPara14 As String
        Public newPara15 As String
        Public newPara16 As String
        Public newPara17 As String
        Public newPara18 As String
        Public newPara19 As String
        Public NumInput As Integer
        Public NumPC As Integer

        Public EnableRun As String
        Public processType As String
        Public existOptCtrller As String
        Public EnableOPT As String
        Public InitLength As Double
        Public TriggerNo As Integer
        Public TriggerVal As Double
        Public Desc As String
        Public PositionNo As Integer 'PositionNo is PositionNo in PositionName Array
        Public PositionWeight() As Double 'For Each Grppfc is defined
        Public UnitWeight As Double 'For Each Grp by Multiplication form PositionalWeight, CircuitWeight
        Public TagIn() As String
        Public Means() As Double
        Public Weights() As Double
        Public PC(,) As Double
        Public NameMdl As String
        Public NumOut As Integer
        Public ScanRate As Integer
        Public ScanOffset As Integer
        Public EnableROC() As String
        Public EnableOprLmt() As String
        Public EnableStandardization() As String
        Public RocUpLmt() As Double
        Public RocDwnLmt() As Double
        Public RocDuration() As Integer
        Public EngHiLmt() As Double
        Public EngLoLmt() As Double
        Public OprHiLmt() As Double
        Public OprLoLmt() As Double
        Public DelayTime() As Integer

        Public AlfaLP() As Double
        Public AlfaHP() As Double
        Public WmaTime() As Integer
        Public MaxWmaWeight() As Double
        Public MinWmaWeight() As Double
        Public AlmHigh() As Double
        Public AlmLow() As Double

        Public AlmHiEffective() As Double
        Public AlmLowEffective() As Double

        Public PreAlmHigh() As Double
        Public PreAlmLow() As Double
        Public sparePara1() As Double
        Public sparePara2() As Double
        Public sparePara3() As Double
        Public sparePara4() As Double
        Public sparePara5() As Double
        Public sparePara6() As Double
        Public sparePara7() As Double
        Public sparePara8() As Double
        Public sparePara9() As Double
        Public TagOut() As String

        Public NameVar() As String
        Public OptVal() As Double
        Public OptAllowance() As Double
        Public TopViewSpinAngle As Double
        Public TagDesc() As String
        Public Operation() As String

        Public OptPC() As Double

        Public PredMaxTime As Double
        Public PredFilter As Double
        Public PredDB As Double
        Public PredTAlmLmt As Double
        Public PredTPreAlmLmt As Double

        Public AlertZero As Double
        Public AlertFilter As Double
        Public AlertComp As Double
        Public AlertAlmLmt As Double
        Public AlertAlmPreLmt As Double

        Public SSFilter As Double
        Public SSComp As Double
        Public SSDB As Double
        Public SSAlmLmt As Double
        Public SSPreAlmLmt As Double

        Public OPTFilter As Double
        Public OPTComp As Double
        Public OPTDB As Double

        Public BoxBorder() As Double
        Public stdSpdFactor As Double
        Public SimuAmp() As Double
        Public SimuPeriod() As Double
        Public SimuPhase() As Double
        Public SimuNoise() As Double
        Public SimuAmpLo() As Double

        Public Sts As Integer
    End Structure

    ''' <summary>
    ''' One plant unit. MdlPara holds NumMdl models at 0 to NumMdl - 1, and NumGrp sets how many
    ''' SCORE tags the unit gets.
    ''' </summary>
    Public Structure Unit_Str
        Public UnitName As String
        Public UnitDesc As String
        'Number of Model 

        Public NumMdl As Integer
        Public NumMdlAssessed As Integer
        Public AssessedMdlNo() As Integer
        'Enter Position Indicator Here 
        Public NumPosition As Integer                                                          'Position No
        Public PositionName() As String '(Low Mid High)                                       'Position Name
        'Enter Unit Grouping Setting Here
        Public NumGrp As Integer
        Public GrpName() As String
        Public NumShiftPerDay As Integer
        Public ShiftLength() As Double
        Public ShiftTable() As Integer
        Public ShiftTableDesc() As String
        Public ShiftStartDate As DateTime
        Public EnableShiftRpt As String
        Public EnableDailyRpt As String
        Public EnableWeeklyRpt As String
        Public EnableMonthlyRpt As String
        Public EnableQuarterlyRpt As String
        Public EnableAnnualRpt As String
        Public ToEmail As String
        Public CcEmail As String
        Public SignatureEmail As String
        Public MdlPara() As MDL_Struct
    End Structure

    ''' <summary>
    ''' Holds a Unit_Str by value. Get returns a copy of the structure whose array fields still
    ''' point to the same arrays.
    ''' </summary>
    <Serializable()> Public Class DeepCopyUnit
        Private mValue As Unit_Str
        Public Property u() As Unit_Str
            Get
                Return Me.mValue
            End Get
            Set(ByVal Value As Unit_Str)
                Me.mValue = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds an MDL_Struct by value, with the same copy behaviour as DeepCopyUnit.
    ''' </summary>
    <Serializable()> Public Class DeepCopyApp
        Private mValue As MDL_Struct
        Public Property m() As MDL_Struct
            Get
                Return Me.mValue
            End Get
            Set(ByVal Value As MDL_Struct)
                Me.mValue = Value
            End Set
        End Property
    End Class
    'Informasi Struktur Variabel Project(Unit And APC Control)
    ''' <summary>
    ''' Copies model AppCopied of unit UnitCopied to the end of unit UnitPastedTo and gives it a
    ''' name not used earlier in that unit. It then saves, reloads and clears the Temp folder.
    ''' </summary>
    Sub PasteApp()
        Try
            Dim appN() As String, name As String
            Dim x As Integer
            AddApp(UnitPastedTo)
            ' AddApp is expected to grow the target unit so that its last slot, NumMdl - 1, is the
            ' new empty model. Assigning the structure copies its fields, while its array fields
            ' still refer to the same arrays as the source model.
            Units(UnitPastedTo).MdlPara(Units(UnitPastedTo).NumMdl - 1) = Units(UnitCopied).MdlPara(AppCopied)
            ' The source name must contain an underscore; without one appN(1) throws and the Catch
            ' below shows the error.
            appN = Split(Units(UnitCopied).MdlPara(AppCopied).NameMdl, "_", 2)
            ' Example: source "U1_ENTERPRISE" pasted to unit "U2" gives "U2_ENTERPRISE-Copy".
            name = Units(UnitPastedTo).UnitName & "_" & appN(1) & "-Copy"
            ' Scans the existing models, leaving out the new last slot, and starts over after each
            ' match. Each name that matches the name built so far adds another "-Copy", so existing
            ' "U2_X-Copy" turns the name into "U2_X-Copy-Copy".
            For x = 0 To Units(UnitPastedTo).NumMdl - 2
                If name = Units(UnitPastedTo).MdlPara(x).NameMdl Then
                    name = name & "-Copy"
                    x = -1
                End If
            Next
            Units(UnitPastedTo).MdlPara(Units(UnitPastedTo).NumMdl - 1).NameMdl = name
            SavePrj(PrjPath, PrjCfgName, PrjName, True)
            Thread.Sleep(500)
            LoadPrj(True)
            ClearTempFolder()
        Catch ex As Exception
            ' Any failure in the steps above, including a model name without an underscore, ends
            ' here.
            MsgBox(ex.Message & vbNewLine & vbNewLine & "Critical Error ! Program will END. ", MsgBoxStyle.Critical, "Remove APP Function")
        End Try
    End Sub
    ''' <summary>
    ''' Empties StartupPath\Temp, where removing and pasting items save the project for the reload,
    ''' and leaves the folder itself.
    ''' </summary>
    Sub ClearTempFolder()
        If Directory.Exists(StartupPath & "\Temp") Then
            For Each tempFile As String In Directory.GetFiles(StartupPath & "\Temp")
                ' Each delete fails on its own, so one locked file does not stop the rest or
                ' reach the caller's Catch.
                Try
                    File.Delete(tempFile)
                Catch
                End Try
            Next
        End If
    End Sub
    ''' <summary>
    ''' Builds the real-time and historian tag lists for every active unit, then blanks duplicates.
    ''' </summary>
    Sub AllTagList()
        Dim alm As String, app() As String, modelName As String, nameParts() As String
        Dim actu As Integer, alg As Integer, cpt As Integer, grp As Integer, tgo As Integer
        ' The counters restart at 0, so each call rewrites both lists from index 0. Older entries
        ' past the new count are left in place but fall outside the count.
        NumRtTag = 0
        NumHisTag = 0 'Sampai tahap ini NumTag Berhubungan dengan Banyaknya Unit terhubung dengan Mimic
        ' AllRtTag and AllHisTag are not resized here and must already hold every entry before
        ' de-duplication. Per unit the real-time count is NumGrp + 5, plus 5*NumOut + 11 per model
        ' (+1 for the MASCOT case). The historian count is 22 + 11*NumGrp, plus 9*NumOut + 28 per
        ' model (+8). Example: 2 groups and one model with 3 outputs give 33 and 99. An overflow
        ' throws, and nothing here catches it.
        For actu = 0 To NumUnit - 1 'Mengalikan banyak unit dengan jumlah modul pada R-Data Historian
            'Daftar Unit WB
            AllRtTag(NumRtTag) = Units(ActUnit(actu)).UnitName & "\WB_STATUS"
            NumRtTag = NumRtTag + 1
            'Unit Alg Raw Data HIstorian
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\WB_STATUS.PV"
            NumHisTag = NumHisTag + 1
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\WB_STATUS.L5"
            NumHisTag = NumHisTag + 1
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\WB_STATUS.L4"
            NumHisTag = NumHisTag + 1
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\WB_STATUS.L3"
            NumHisTag = NumHisTag + 1
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\WB_STATUS.H5"
            NumHisTag = NumHisTag + 1
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\WB_STATUS.H4"
            NumHisTag = NumHisTag + 1
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\WB_STATUS.H3"
            NumHisTag = NumHisTag + 1
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\WB_STATUS.HH"
            NumHisTag = NumHisTag + 1
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\WB_STATUS.HI"
            NumHisTag = NumHisTag + 1
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\WB_STATUS.LL"
            NumHisTag = NumHisTag + 1


            For grp = 0 To Units(ActUnit(actu)).NumGrp - 1
                AllRtTag(NumRtTag) = Units(ActUnit(actu)).UnitName & "\SCORE" & grp + 1
                NumRtTag = NumRtTag + 1
                'Score Raw Data HIstorian
                AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE" & grp + 1 & ".PV"
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE" & grp + 1 & ".L5"
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE" & grp + 1 & ".L4"
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE" & grp + 1 & ".L3"
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE" & grp + 1 & ".LO"
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE" & grp + 1 & ".LL"
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE" & grp + 1 & ".H5"
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE" & grp + 1 & ".H4"
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE" & grp + 1 & ".H3"
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE" & grp + 1 & ".HI"
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE" & grp + 1 & ".HH"
                NumHisTag = NumHisTag + 1

            Next
            'Unit Alg And CPt DB
            AllRtTag(NumRtTag) = Units(ActUnit(actu)).UnitName & "\SCORE_RT"
            NumRtTag = NumRtTag + 1
            'Score Raw Data HIstorian
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE_RT.PV"
            NumHisTag = NumHisTag + 1
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE_RT.L5"
            NumHisTag = NumHisTag + 1
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE_RT.L4"
            NumHisTag = NumHisTag + 1
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE_RT.L3"
            NumHisTag = NumHisTag + 1
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE_RT.LO"
            NumHisTag = NumHisTag + 1
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE_RT.LL"
            NumHisTag = NumHisTag + 1
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE_RT.H5"
            NumHisTag = NumHisTag + 1
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE_RT.H4"
            NumHisTag = NumHisTag + 1
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE_RT.H3"
            NumHisTag = NumHisTag + 1
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE_RT.HI"
            NumHisTag = NumHisTag + 1
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE_RT.HH"
            NumHisTag = NumHisTag + 1
            AllRtTag(NumRtTag) = Units(ActUnit(actu)).UnitName & "\SCORE_STS"
            NumRtTag = NumRtTag + 1
            AllHisTag(NumHisTag) = Units(ActUnit(actu)).UnitName & "\SCORE_STS.PV"
            NumHisTag = NumHisTag + 1
            'Unit Alg And CPt DB
            AllRtTag(NumRtTag) = Units(ActUnit(actu)).UnitName & "\REPORT_STS"
            NumRtTag = NumRtTag + 1
            'Unit Alg And CPt DB
            AllRtTag(NumRtTag) = Units(ActUnit(actu)).UnitName & "\MESSAGE_STS"
            NumRtTag = NumRtTag + 1

            For alg = 0 To Units(ActUnit(actu)).NumMdl - 1  'Loop per MODEL per MODUL
                'APC RAW DATA
                For tgo = 0 To Units(ActUnit(actu)).MdlPara(alg).NumOut - 1
                    'ASSIGN TAG DATA           'Unit Alg And CPt DB
                    app = Split(Units(ActUnit(actu)).MdlPara(alg).TagOut(tgo), ".")     'Insert TagOut Data to TagList , double tag data      
                    AllRtTag(NumRtTag) = app(0)   'GROUPING RTtag
                    NumRtTag = NumRtTag + 1
                    If UBound(app) = 0 Then
                        AllHisTag(NumHisTag) = Units(ActUnit(actu)).MdlPara(alg).TagOut(tgo) & ".PV"   'GROUPING PC RAW DATA HisTag
                    Else
                        AllHisTag(NumHisTag) = Units(ActUnit(actu)).MdlPara(alg).TagOut(tgo)   'GROUPING PC RAW DATA HisTag
                    End If
                    NumHisTag = NumHisTag + 1
                Next
                ' Every underscore becomes a backslash, so "U1_ENTERPRISE" gives
                ' "U1\ENTERPRISE_STATUS" below.
                modelName = Replace(Units(ActUnit(actu)).MdlPara(alg).NameMdl, "_", "\")
                AllRtTag(NumRtTag) = modelName & "_STATUS"   'GROUPING RTtag
                NumRtTag = NumRtTag + 1
                AllHisTag(NumHisTag) = modelName & "_STATUS.PV"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = modelName & "_STATUS.L5"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = modelName & "_STATUS.L4"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = modelName & "_STATUS.L3"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = modelName & "_STATUS.H5"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = modelName & "_STATUS.H4"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = modelName & "_STATUS.H3"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = modelName & "_STATUS.HH"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = modelName & "_STATUS.LL"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1

                AllRtTag(NumRtTag) = modelName & "_ALMIND"   'GROUPING RTtag
                NumRtTag = NumRtTag + 1
                AllHisTag(NumHisTag) = modelName & "_ALMIND.PV"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = modelName & "_ALMIND.L5"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = modelName & "_ALMIND.L4"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = modelName & "_ALMIND.L3"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = modelName & "_ALMIND.H5"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = modelName & "_ALMIND.H4"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = modelName & "_ALMIND.H3"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1

                AllRtTag(NumRtTag) = modelName & "_X1"   'GROUPING RTtag
                NumRtTag = NumRtTag + 1
                AllHisTag(NumHisTag) = modelName & "_X1.PV"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = modelName & "_X1.H3"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                AllHisTag(NumHisTag) = modelName & "_X1.HH"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                AllRtTag(NumRtTag) = modelName & "_X2"   'GROUPING RTtag
                NumRtTag = NumRtTag + 1
                AllHisTag(NumHisTag) = modelName & "_X2.PV"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                AllRtTag(NumRtTag) = modelName & "_Y1"   'GROUPING RTtag
                NumRtTag = NumRtTag + 1
                AllHisTag(NumHisTag) = modelName & "_Y1.PV"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                AllRtTag(NumRtTag) = modelName & "_Y2"   'GROUPING RTtag
                NumRtTag = NumRtTag + 1
                AllHisTag(NumHisTag) = modelName & "_Y2.PV"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                AllRtTag(NumRtTag) = modelName & "_Z1"   'GROUPING RTtag
                NumRtTag = NumRtTag + 1
                AllHisTag(NumHisTag) = modelName & "_Z1.PV"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                AllRtTag(NumRtTag) = modelName & "_Z2"   'GROUPING RTtag
                NumRtTag = NumRtTag + 1
                AllHisTag(NumHisTag) = modelName & "_Z2.PV"   'GROUPING PC RAW DATA HisTag
                NumHisTag = NumHisTag + 1
                ' Numbered 1 to NumOut, the same count as the TagOut entries above.
                For tgo = 0 To Units(ActUnit(actu)).MdlPara(alg).NumOut - 1
                    AllRtTag(NumRtTag) = modelName & "_INPUT" & tgo + 1   'GROUPING RTtag
                    NumRtTag = NumRtTag + 1
                    AllHisTag(NumHisTag) = modelName & "_INPUT" & tgo + 1 & ".PV"   'GROUPING PC RAW DATA HisTag
                    NumHisTag = NumHisTag + 1
                    AllHisTag(NumHisTag) = modelName & "_INPUT" & tgo + 1 & ".L5"   'GROUPING PC RAW DATA HisTag
                    NumHisTag = NumHisTag + 1
                    AllHisTag(NumHisTag) = modelName & "_INPUT" & tgo + 1 & ".L4"   'GROUPING PC RAW DATA HisTag
                    NumHisTag = NumHisTag + 1
                    AllHisTag(NumHisTag) = modelName & "_INPUT" & tgo + 1 & ".L3"   'GROUPING PC RAW DATA HisTag
                    NumHisTag = NumHisTag + 1
                    AllRtTag(NumRtTag) = modelName & "_NCTB" & tgo + 1   'GROUPING RTtag
                    NumRtTag = NumRtTag + 1
                    AllHisTag(NumHisTag) = modelName & "_NCTB" & tgo + 1 & ".PV"   'GROUPING PC RAW DATA HisTag
                    NumHisTag = NumHisTag + 1
                    AllRtTag(NumRtTag) = modelName & "_DCTB" & tgo + 1   'GROUPING RTtag
                    NumRtTag = NumRtTag + 1
                    AllHisTag(NumHisTag) = modelName & "_DCTB" & tgo + 1 & ".PV"   'GROUPING PC RAW DATA HisTag
                    NumHisTag = NumHisTag + 1
                    AllRtTag(NumRtTag) = modelName & "_OCTB" & tgo + 1   'GROUPING RTtag
                    NumRtTag = NumRtTag + 1
                    AllHisTag(NumHisTag) = modelName & "_OCTB" & tgo + 1 & ".PV"   'GROUPING PC RAW DATA HisTag
                    NumHisTag = NumHisTag + 1
                    AllHisTag(NumHisTag) = modelName & "_OCTB" & tgo + 1 & ".L5"   'GROUPING PC RAW DATA HisTag
                    NumHisTag = NumHisTag + 1
                Next

                For cpt = 1 To 3
                    AllRtTag(NumRtTag) = modelName & "_PC" & cpt  'GROUPING RTtag
                    NumRtTag = NumRtTag + 1
                    AllHisTag(NumHisTag) = modelName & "_PC" & cpt & ".PV"  'GROUPING PC  HisTag
                    NumHisTag = NumHisTag + 1
                Next
                AllHisTag(NumHisTag) = modelName & "_PC1.HH"  'GROUPING PC   HisTag
                NumHisTag = NumHisTag + 1

                ' The model name must contain an underscore, or nameParts(1) throws. The
                ' comparison ignores case through ToUpper.
                nameParts = Split(Units(ActUnit(actu)).MdlPara(alg).NameMdl, "_")
                alm = nameParts(1).ToUpper
                If alm = "ENTERPRISE" Or alm = "ENTCLD" Or alm = "CLOUD" Then
                    ' These unit tags are added once per matching model; repeats are removed by
                    ' the de-duplication pass.
                    AllRtTag(NumRtTag) = "MASCOT\" & Units(ActUnit(actu)).UnitName & "_STS"   'GROUPING PC RAW DATA HisTag
                    NumRtTag = NumRtTag + 1
                    AllHisTag(NumHisTag) = "MASCOT\" & Units(ActUnit(actu)).UnitName & "_STS.PV"   'GROUPING PC RAW DATA HisTag
                    NumHisTag = NumHisTag + 1
                    AllHisTag(NumHisTag) = "MASCOT\" & Units(ActUnit(actu)).UnitName & "_STS.L5"   'GROUPING PC RAW DATA HisTag
                    NumHisTag = NumHisTag + 1
                    AllHisTag(NumHisTag) = "MASCOT\" & Units(ActUnit(actu)).UnitName & "_STS.L4"   'GROUPING PC RAW DATA HisTag
                    NumHisTag = NumHisTag + 1
                    AllHisTag(NumHisTag) = "MASCOT\" & Units(ActUnit(actu)).UnitName & "_STS.L3"   'GROUPING PC RAW DATA HisTag
                    NumHisTag = NumHisTag + 1
                    AllHisTag(NumHisTag) = "MASCOT\" & Units(ActUnit(actu)).UnitName & "_STS.H5"   'GROUPING PC RAW DATA HisTag
                    NumHisTag = NumHisTag + 1
                    AllHisTag(NumHisTag) = "MASCOT\" & Units(ActUnit(actu)).UnitName & "_STS.H4"   'GROUPING PC RAW DATA HisTag
                    NumHisTag = NumHisTag + 1
                    AllHisTag(NumHisTag) = "MASCOT\" & Units(ActUnit(actu)).UnitName & "_STS.H3"   'GROUPING PC RAW DATA HisTag
                    NumHisTag = NumHisTag + 1
                    AllHisTag(NumHisTag) = "MASCOT\" & Units(ActUnit(actu)).UnitName & "_STS.HH"   'GROUPING PC RAW DATA HisTag
                    NumHisTag = NumHisTag + 1
                End If
            Next
        Next
        ActNumRtTag = NumRtTag
        ' The first occurrence of each real-time tag is kept and later copies are blanked in
        ' place; the array is not compacted, so readers must skip "" entries. NumRtTag keeps the
        ' scanned length and ActNumRtTag counts the distinct names.
        For alg = 0 To NumRtTag - 2  'Reduce double tag
            ' Blank entries are skipped as the outer tag, otherwise one blank would match later
            ' blanks and lower ActNumRtTag again.
            If AllRtTag(alg) <> "" Then
                For cpt = alg + 1 To NumRtTag - 1
                    If AllRtTag(alg) = AllRtTag(cpt) Then
                        AllRtTag(cpt) = ""
                        ActNumRtTag = ActNumRtTag - 1
                    End If
                Next cpt
            End If
        Next alg
        ActNumHisTag = NumHisTag
        ' Same in-place de-duplication for historian tags; ActNumHisTag ends as the number of
        ' non-blank entries.
        For alg = 0 To NumHisTag - 2  'Reduce double tag
            If AllHisTag(alg) <> "" Then
                For cpt = alg + 1 To NumHisTag - 1
                    If AllHisTag(alg) = AllHisTag(cpt) Then
                        AllHisTag(cpt) = ""
                        ActNumHisTag = ActNumHisTag - 1
                    End If
                Next cpt
            End If
        Next alg
    End Sub
    ''' <summary>
    ''' Returns every output tag containing tagS as unit, model and output index triples.
    ''' </summary>
    Function tagFinder(ByVal tagS As String) As Integer()
        Dim allfound As Integer = 0
        Dim a As Integer
        ' Fixed size: slot 0 holds the hit count, or -1 for none, and each hit takes three slots.
        ' That allows 2000 hits; one more throws.
        Dim arfound(6000) As Integer
        arfound(0) = -1
        Dim cps As Integer
        Dim u As Integer = -1
        ' Walks every element of Units, MdlPara and TagOut by array length, not by NumUnit, NumMdl
        ' or NumOut, so inactive units and unused slots are searched too. A Nothing array or entry
        ' throws.
        For Each unt As Unit_Str In Units
            u = u + 1
            a = -1
            For Each mdl As MDL_Struct In unt.MdlPara
                'Founding Old Tag
                a = a + 1
                cps = -1
                For Each tagT As String In mdl.TagOut
                    cps = cps + 1
                    ' This is a substring match, case-sensitive, so "FIC1" also matches
                    ' "FIC10.PV".
                    If tagT.IndexOf(tagS) <> -1 Then 'If Tag Output founded, thena assign data 
                        allfound = allfound + 1
                        ' Hit k is stored at 3k-2, 3k-1 and 3k as unit index, model index and
                        ' output index. Example: the second hit fills slots 4, 5 and 6.
                        arfound(3 * allfound - 2) = u
                        arfound(3 * allfound - 1) = a
                        arfound(3 * allfound) = cps
                    End If
                Next
            Next
        Next
        arfound(0) = IIf(allfound = 0, -1, allfound)
        Return arfound
    End Function
End Module
