' Saves and loads a performance-monitoring project kept in module-level state: Units with their
' MdlPara model records, the ActUnit index list, NumUnit, NumApp, the project path and names, and
' the tree selection registers. LoadPrj reads the main .PMprj file from the project folder or
' StartupPath\Temp, then calls each sub-loader. SavePrj writes the main file, then calls each
' sub-saver and stops at the first failure. RemoveUnit and RemoveApp edit the in-memory lists,
' save to Temp, reload from Temp and rebuild the tree, so memory ends up holding the saved form.
' MdlFileSave writes one model file, BackupPrj copies a project, and myClone deep-copies an
' object.
Imports System.IO
Imports System.Text
Imports System.Collections.ObjectModel
Imports System.Runtime.Serialization.Formatters.Binary
Imports AxDBCOMMOCXLibFC7
Imports DBCOMMOCXLibFC7
Imports DBSTRUCTLibFC7
Partial Module PMMngeModule



    ' Architecture of APMs

    'the following are the "register" of selected item of the treeview




    ' Level of the selected item in the APMngeTree.nodes


    Public Function MdlFileSave(ByVal unitNo As Integer, ByVal mdlNo As Integer, ByVal prjPath As String) As Boolean

        Dim i As Integer
        Dim j As Integer

        ' The .mdl file is named after the model and goes straight into prjPath. Each row below
        ' starts with a label, followed by one comma-separated value per output, NumOut values in
        ' all.
        Dim myFileName As String = prjPath & "\" & Units(unitNo).MdlPara(mdlNo).NameMdl & ".mdl"
        Dim HiFormat As String = ""
        Dim LoFormat As String = ""
        Dim Value As Double
        Try

            ' Rows appear in this order: Tag, X Means, X Weights, PC-1 to PC-3, OPT, OptCoord,
            ' ShowTag, Desc, Guide, Trigger, Allowance, each separated by CRLF.
            Dim myFileContents As String = "Tag"


            For i = 0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1
                myFileContents = myFileContents & "," & Units(unitNo).MdlPara(mdlNo).TagOut(i)
            Next i

            myFileContents = myFileContents & vbCrLf & "X Means"
            For i = 0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1
                myFileContents = myFileContents & "," & Units(unitNo).MdlPara(mdlNo).Means(i)
            Next i

            myFileContents = myFileContents & vbCrLf & "X Weights"
            For i = 0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1
                myFileContents = myFileContents & "," & Units(unitNo).MdlPara(mdlNo).Weights(i)
            Next i

            ' PC is read as a 3-by-NumOut array. Row j holds the values of component j+1 and is
            ' written as row PC-1, PC-2 or PC-3.
            For j = 0 To 2
                myFileContents = myFileContents & vbCrLf & "PC-" & (j + 1).ToString
                For i = 0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1
                    myFileContents = myFileContents & "," & Units(unitNo).MdlPara(mdlNo).PC(j, i)
                Next i
            Next j

            myFileContents = myFileContents & vbCrLf & "OPT"

            For i = 0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1
                myFileContents = myFileContents & "," & Units(unitNo).MdlPara(mdlNo).OptVal(i)
            Next i

            myFileContents = myFileContents & vbCrLf & "OptCoord"
            ' OptCoord always gets exactly three values, one per component, whatever NumOut is.
            For i = 0 To 2
                myFileContents = myFileContents & "," & Units(unitNo).MdlPara(mdlNo).OptPC(i)
            Next i


            myFileContents = myFileContents & vbCrLf & "ShowTag"
            For i = 0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1
                myFileContents = myFileContents & "," & Units(unitNo).MdlPara(mdlNo).NameVar(i)
            Next i

            myFileContents = myFileContents & vbCrLf & "Desc"
            For i = 0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1

                Value = Math.Abs(Units(unitNo).MdlPara(mdlNo).AlmHigh(i))

                ' HiFormat and LoFormat pick the decimals for the alarm limits. Whole numbers and
                ' values above 100 get none. Example: AlmHigh 2.5 gives "f2" and "2.50"; AlmLow -0.25
                ' gives "f3" and "-0.250".
                If Value = Int(Value) Or Value > 100 Then
                    HiFormat = "f0"
                End If

                ' The boundaries fall to f0 because exactly 1, 10, 100 and 0 are whole numbers.
                ' Every value therefore gets one of the four formats.
                If Value > 0 And Value < 1 Then
                    HiFormat = "f3"
                End If

                If Value > 1 And Value < 10 Then
                    HiFormat = "f2"
                End If

                If Value > 10 And Value < 100 Then
                    HiFormat = "f1"
                End If

                ' LoFormat uses the same ranges on the absolute low limit, so the sign never
                ' changes the number of decimals.
                Value = Math.Abs(Units(unitNo).MdlPara(mdlNo).AlmLow(i))

                If Value = Int(Value) Or Value > 100 Then
                    LoFormat = "f0"
                End If

                If Value > 0 And Value < 1 Then
                    LoFormat = "f3"
                End If

                If Value > 1 And Value < 10 Then
                    LoFormat = "f2"
                End If

                If Value > 10 And Value < 100 Then
                    LoFormat = "f1"
                End If

                Dim HiStr As String
                Dim LoStr As String

                ' A high limit at or above 888888, or a low limit at or below -888888, counts as
                ' no limit and is written as a dash.
                If Units(unitNo).MdlPara(mdlNo).AlmHigh(i) >= 888888 Then
                    HiStr = "-"
                Else
                    HiStr = Units(unitNo).MdlPara(mdlNo).AlmHigh(i).ToString(HiFormat)
                End If

                If Units(unitNo).MdlPara(mdlNo).AlmLow(i) <= -888888 Then
                    LoStr = "-"
                Else
                    LoStr = Units(unitNo).MdlPara(mdlNo).AlmLow(i).ToString(LoFormat)
                End If

                Dim CodeStr As String
                ' The bracket prefix is left out only when both limits are absent. Example:
                ' AlmHigh 999999 and AlmLow 5 put "[-/5]" ahead of the description, since 5 is
                ' whole and uses f0.
                If HiStr = "-" And LoStr = "-" Then
                    CodeStr = ""
                Else
                    CodeStr = "[" & HiStr & "/" & LoStr & "]"
                End If

                myFileContents = myFileContents & "," & CodeStr & Units(unitNo).MdlPara(mdlNo).TagDesc(i)

            Next i

            myFileContents = myFileContents & vbCrLf & "Guide"
            For i = 0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1
                myFileContents = myFileContents & "," & Units(unitNo).MdlPara(mdlNo).Operation(i)
            Next i

            ' Trigger is a single row with three values rather than one value per output.
            myFileContents = myFileContents & vbCrLf & "Trigger," & Units(unitNo).MdlPara(mdlNo).TriggerNo & "," & Units(unitNo).MdlPara(mdlNo).TriggerVal & "," & Units(unitNo).MdlPara(mdlNo).InitLength

            myFileContents = myFileContents & vbCrLf & "Allowance"
            For i = 0 To Units(unitNo).MdlPara(mdlNo).NumOut - 1
                myFileContents = myFileContents & "," & Units(unitNo).MdlPara(mdlNo).OptAllowance(i)
            Next i

            myFileContents = myFileContents & vbCrLf & vbCrLf & vbCrLf

            'Write the text to the file, overwriting existing contents

            My.Computer.FileSystem.WriteAllText(myFileName, myFileContents, False, System.Text.Encoding.UTF8)

            Return True

        Catch ex As Exception
            ' Any failure while building or writing returns False with no message, so callers must
            ' check the result.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' With TempLoad False the project comes from PrjPath. With TempLoad True it is reread from
    ''' StartupPath\Temp under the current PrjCfgName, which is how RemoveUnit and RemoveApp reload.
    ''' </summary>
    Public Sub LoadPrj(ByVal TempLoad As Boolean)
        Dim TempPath As String
        Dim LoadPath As String
        Dim myFileContents As String
        Dim myLines() As String
        Dim mySubLines() As String
        Dim i As Integer

        If TempLoad = False Then
            ' When FirstRun is True, as NewPrj sets it, the dialog is skipped and the PrjPath and
            ' PrjCfgName already set are used.
            If FirstRun = False Then
                If Form1.PrjOpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If My.Computer.FileSystem.FileExists(Form1.PrjOpenFileDialog.FileName) = False Then
                        MsgBox("Project file does NOT exist!", MsgBoxStyle.Exclamation, "GALLENEX Project")
                        Exit Sub
                    Else
                        ' PrjPath becomes the chosen file's folder and PrjCfgName its file name.
                        Dim mySplit() As String = {IO.Path.GetDirectoryName(Form1.PrjOpenFileDialog.FileName), IO.Path.GetFileName(Form1.PrjOpenFileDialog.FileName)}
                        PrjPath = mySplit(0)
                        For i = 1 To UBound(mySplit) - 1
                            PrjPath = PrjPath & "\" & mySplit(i)
                        Next i
                        PrjCfgName = mySplit(UBound(mySplit))
                    End If
                Else
                    ' Cancelling the dialog leaves the current project in memory untouched.
                    Form1.ShowMsg("Did NOT load any project. ")
                    Exit Sub
                End If
            End If
        End If


        ' Pay ATTENTION: There two situations: 1. "fixed" TEMP path 2. Not.
        ' 1. here TEMPPATH takes fixed value destined as "/TEMP"
        ' 2. NOT implemented now.

        TempPath = StartupPath & "\Temp"
        If TempLoad = True Then
            Form1.ShowMsg(vbCrLf)
            LoadPath = TempPath
        Else
            LoadPath = PrjPath
        End If

        '  load "main" cfg file of PM managment
        myFileContents = My.Computer.FileSystem.ReadAllText(LoadPath & "\" & PrjCfgName, System.Text.Encoding.UTF8)

        ' Only the first line is parsed here. It must look like PRJNAME=name, and the second field
        ' after splitting on equals signs becomes PrjName.
        myLines = Split(myFileContents, vbCrLf)
        mySubLines = Split(myLines(0), "=")
        PrjName = mySubLines(1)


        ' Sub-file names come from the module's cfg-name variables, not from the other .PMprj
        ' lines. PatternSimuLoad looks up units and models by name in Units, so those entries must
        ' already exist when it runs.
        PatternEngLoad(LoadPath, PMPtnEngineCfgName)
        DataCollectLoad(LoadPath & "\" & PMDataCollectCfgName)
        PatternExptLoad(LoadPath, PMPtnExpertCfgName)
        PatternRateLoad(LoadPath & "\" & PMPtnRateCfgName)
        PatternSimuLoad(LoadPath & "\" & PMPtnSimuCfgName)

        ' After loading, every unit is active and ActUnit maps position i to unit i; for example,
        ' NumUnit 3 gives ActUnit 0,1,2.
        ActNum = NumUnit
        For i = 0 To NumUnit - 1
            ActUnit(i) = i
        Next

        SelectedUnitIndex = -1

    End Sub

    ''' <summary>
    ''' Sets up the default project NewPrj under StartupPath\NewPrj and loads NewPrj.PMprj from
    ''' there. FirstRun is True only around the LoadPrj call, so that call skips the open dialog.
    ''' </summary>
    Public Sub NewPrj()
        PrjName = "NewPrj"
        PrjCfgName = PrjName & ".PMprj"
        PrjPath = StartupPath & "\" & PrjName

        FirstRun = True
        LoadPrj(False)
        FirstRun = False

        ' Resets the selection so the tree root counts as selected and no unit, application or
        ' child folder is.
        OPCProgID = "Null"
        SelectedRoot = True
        SelectedUnit = -1
        SelectedUnitIndex = -1
        SelectedApp = -1
        SelectedChildFolder = -1

    End Sub

    ''' <summary>
    ''' Copies a project to destinationPath &amp; prjName: the .cfg files of sourcePath, a new
    ''' .PMprj file, and the MDL files of each application folder. The two are joined without a
    ''' separator, so destinationPath must end with one.
    ''' </summary>
    Public Function BackupPrj(ByVal sourcePath As String, ByVal destinationPath As String, ByVal prjName As String) As Boolean

        Try

            ' Forward slashes become backslashes, all split pieces except the last two are kept,
            ' and APP is appended. Example: "C:\Work\Prj1\" splits into C:, Work, Prj1 and an
            ' empty piece, giving "C:\Work\APP".
            Dim mySplit() As String = Split(sourcePath.Replace("/", "\"), "\")
            Dim i As Integer
            Dim sourceAppPath As String
            sourceAppPath = mySplit(0)
            For i = 1 To UBound(mySplit) - 2
                sourceAppPath = sourceAppPath & "\" & mySplit(i)
            Next i
            sourceAppPath = sourceAppPath & "\APP"


            Dim projPath As String
            Dim mdlPath As String

            Dim appPath As String

            Dim myFileContents As String

            projPath = destinationPath & prjName
            My.Computer.FileSystem.CreateDirectory(projPath)

            If Directory.Exists(sourcePath) Then
                ' Files already in the target are overwritten, and a missing source folder simply
                ' skips the cfg copy.
                For Each cfgFile As String In Directory.GetFiles(sourcePath, "*.cfg")
                    File.Copy(cfgFile, projPath & "\" & Path.GetFileName(cfgFile), True)
                Next
            End If

            ' The new .PMprj lists fixed default sub-file names rather than the names currently in
            ' use.
            myFileContents = "PRJNAME=" & prjName & vbCrLf & "PMDCNAME=PMDataCollect.cfg" & vbCrLf & "PMPEGNAME=PMPtnEngine.cfg" & vbCrLf & "PMPEXPNAME=PMPtnExpert.cfg" & vbCrLf & "PMPRNAME=PMPtnRate.cfg" & vbCrLf
            My.Computer.FileSystem.WriteAllText(projPath & "\" & prjName & ".PMprj", myFileContents, False, System.Text.Encoding.UTF8)
            appPath = projPath & "\APP"

            My.Computer.FileSystem.CreateDirectory(appPath)


            Dim files As ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(sourceAppPath)

            ' Each subfolder of the source APP folder gets an APP\<name>\MDL folder in the copy,
            ' even when it has no MDL folder of its own.
            For Each srcAppPath As String In files
                mySplit = Split(srcAppPath.Replace("/", "\"), "\")
                mdlPath = appPath & "\" & mySplit(UBound(mySplit)) & "\MDL"

                My.Computer.FileSystem.CreateDirectory(mdlPath)

                If Directory.Exists(srcAppPath & "\MDL") Then
                    For Each mdlFile As String In Directory.GetFiles(srcAppPath & "\MDL")
                        File.Copy(mdlFile, mdlPath & "\" & Path.GetFileName(mdlFile), True)
                    Next
                End If
            Next

            Return True

        Catch ex As Exception

            ' Any exception ends the backup with False, and files already copied stay in place.
            Return False

        End Try

    End Function

    ' The default "TempSave" parameter of this function should be "False"
    Public Function SavePrj(ByVal prjPath As String, ByVal prjCfgName As String, ByVal prjName As String, ByVal TempSave As Boolean) As String
        ' Returns "ok" or a short code naming the step that failed; the same text is shown in the
        ' message area.
        Dim cfgFile As String
        Dim savePath As String
        Dim result As String = "ok"
        Dim tmpPath As String = StartupPath & "\Temp"
        ' Temp must exist before anything is written to it.
        If My.Computer.FileSystem.DirectoryExists(tmpPath) = False Then My.Computer.FileSystem.CreateDirectory(tmpPath)
        ' A temp save goes to StartupPath\Temp and skips the NewPrj name check, which only guards
        ' saves to the project folder.
        If TempSave = True Then

            savePath = tmpPath
            Form1.ShowMsg(vbCrLf)

        Else
            savePath = prjPath
        End If


        Try
            cfgFile = savePath & "\" & prjCfgName

            If TempSave = False Then
                If prjName = "NewPrj" Then
                    MsgBox("Please modify project name and save it again. ", MsgBoxStyle.Information, "GALLENEX save prject")
                    result = "nothing saved"
                    ' Exit Try jumps past End Try, so the status message and return below still
                    ' run with the code set here.
                    Exit Try
                End If
            End If
            Form1.ShowMsg("Saving project " & cfgFile & " ...")

            ' The main file holds the project name and the five sub-file names as KEY=value lines,
            ' and LoadPrj reads back only the PRJNAME line.
            Dim myFileContents As String = "PRJNAME=" & prjName & vbCrLf & "PMDCNAME=" & PMDataCollectCfgName & vbCrLf & "PMPEGNAME=" & PMPtnEngineCfgName & vbCrLf & "PMPEXPNAME=" & PMPtnExpertCfgName & vbCrLf & "PMPRTNAME=" & PMPtnRateCfgName & vbCrLf & "PMPSMNAME=" & PMPtnSimuCfgName & vbCrLf & vbCrLf & vbCrLf

            My.Computer.FileSystem.WriteAllText(cfgFile, myFileContents, False, System.Text.Encoding.UTF8)

            ' Sub-files are saved in a fixed order. The first one that returns False stops the
            ' rest, and earlier files stay written.
            If DataCollectSave(savePath, PMDataCollectCfgName) = False Then
                result = "DataCollect error"
                Exit Try
            End If

            If PatternEngSave(savePath, PMPtnEngineCfgName) = False Then
                result = "PtnEngine error"
                Exit Try
            End If

            If PatternExptSave(savePath, PMPtnExpertCfgName) = False Then
                result = "PtnExpert error"
                Exit Try
            End If

            If PatternRateSave(savePath, PMPtnRateCfgName) = False Then
                result = "PtnRate error"
                Exit Try
            End If

            If PatternSimuSave(savePath, PMPtnSimuCfgName) = False Then
                result = "PtnSimu error"
                Exit Try
            End If


        Catch ex As Exception
            ' An exception from any step, including writing the main file, maps to Unknown error.
            result = "Unknown error"
        End Try

        If result = "ok" Then
            Form1.ShowMsg("Project " & savePath & "\" & prjCfgName & " saved Done.")
        Else
            Form1.ShowMsg("Project " & savePath & "\" & prjCfgName & " NOT saved. Exec. Code : " & result)
        End If
        Return result


    End Function

    ''' <summary>
    ''' Returns True only when CreateNewFolder returns True and the full save under newPrjPath
    ''' returns ok.
    ''' </summary>
    Public Function SaveasPrj() As Boolean
        Form1.ShowMsg(vbCrLf & "SaveAs project ...")
        Dim bRet As Boolean = False


        If Form1.CreateNewFolder = True Then
            ' The cfg files take their PRJNAME from PrjName, so it holds the new name while saving.
            ' The current project keeps the new path and name only after a full save, so a failed
            ' Save As keeps the old project.
            Dim oldPrjName As String = PrjName
            PrjName = newPrjName
            If SavePrj(newPrjPath, newPrjCfgName, newPrjName, False) = "ok" Then
                PrjPath = newPrjPath
                PrjCfgName = newPrjCfgName
                bRet = True
            Else
                PrjName = oldPrjName
                bRet = False
            End If
        Else
            bRet = False
        End If

        Return bRet

    End Function

    ''' <summary>
    ''' Reads per-output simulation settings (amplitude, period, phase, noise, low amplitude) for
    ''' NumApp model blocks into the matching MdlPara entries of Units.
    ''' </summary>
    Public Sub PatternSimuLoad(ByVal FileName As String)
        Dim i, ii As Integer
        Dim j As Integer
        Dim k As Integer

        Dim myLine As Integer = 0
        Try
            Dim myFileContents As String
            myFileContents = My.Computer.FileSystem.ReadAllText(FileName, System.Text.Encoding.UTF8)
            Dim myLines() As String
            myLines = Split(myFileContents, vbCrLf)

            Dim ListNo As Integer
            If myLines(5) = "" Then
                ListNo = 7
            Else
                ListNo = 8
            End If

            Dim myStr As String
            Dim mySubLines() As String
            Dim myUnitName As String

            Dim myUnit As Integer
            Dim myMdl As Integer
            For i = 0 To NumApp - 1
                ' Each block starts with a header whose text from the sixth character on is the
                ' model name, and the part before the first underscore is the unit name. Example:
                ' if that text is U1_Pump, unit U1 is searched and U1_Pump is matched whole
                ' against NameMdl.
                myStr = Mid(myLines(ListNo + myLine), 6)
                myLine = myLine + 1
                mySubLines = Split(myStr, "_")
                myUnitName = mySubLines(0)
                Dim MdlNam As String = myStr
                myUnit = -1
                myMdl = -1
                For j = 0 To NumUnit - 1
                    ' Units are searched through ActUnit, so only the first NumUnit active entries
                    ' are checked, and the first name match wins.
                    If myUnitName = Units(ActUnit(j)).UnitName Then
                        myUnit = ActUnit(j)
                        For k = 0 To Units(myUnit).NumMdl - 1
                            If MdlNam = Units(myUnit).MdlPara(k).NameMdl Then
                                myMdl = k
                                Exit For
                            End If
                        Next k
                        Exit For
                    End If
                Next j
                ' One line after the header is skipped before the NumOut setting lines.
                myLine = myLine + 1
                ' The arrays are recreated with NumOut entries, which discards earlier simulation
                ' values.
                ReDim Units(myUnit).MdlPara(myMdl).SimuAmp(Units(myUnit).MdlPara(myMdl).NumOut - 1)
                ReDim Units(myUnit).MdlPara(myMdl).SimuPeriod(Units(myUnit).MdlPara(myMdl).NumOut - 1)
                ReDim Units(myUnit).MdlPara(myMdl).SimuPhase(Units(myUnit).MdlPara(myMdl).NumOut - 1)
                ReDim Units(myUnit).MdlPara(myMdl).SimuNoise(Units(myUnit).MdlPara(myMdl).NumOut - 1)
                ReDim Units(myUnit).MdlPara(myMdl).SimuAmpLo(Units(myUnit).MdlPara(myMdl).NumOut - 1)
                For ii = 0 To Units(myUnit).MdlPara(myMdl).NumOut - 1
                    Dim mySimp() As String
                    ' Each line reads name=field0,amp,period,phase,noise with an optional sixth
                    ' field. Field 0 is not used, and the text fields are converted to numbers on
                    ' assignment.
                    mySimp = Split(myLines(ListNo + myLine), "=")
                    myLine = myLine + 1
                    Dim myPara() As String
                    myPara = Split(mySimp(1), ",")
                    Units(myUnit).MdlPara(myMdl).SimuAmp(ii) = myPara(1)
                    Units(myUnit).MdlPara(myMdl).SimuPeriod(ii) = myPara(2)
                    Units(myUnit).MdlPara(myMdl).SimuPhase(ii) = myPara(3)
                    Units(myUnit).MdlPara(myMdl).SimuNoise(ii) = myPara(4)
                    ' With only five fields, the low amplitude defaults to 0.
                    If UBound(myPara) < 5 Then
                        Units(myUnit).MdlPara(myMdl).SimuAmpLo(ii) = 0
                    Else
                        Units(myUnit).MdlPara(myMdl).SimuAmpLo(ii) = myPara(5)
                    End If

                Next ii
                ' Two lines close each block, so a block spans NumOut plus 4 lines.
                myLine = myLine + 2
            Next i
            Form1.ShowMsg("  Loading simulation cfg file - " & FileName & " done.")
        Catch ex As Exception
            ' An error stops loading at that block, and earlier blocks keep their new values.
            Form1.ShowMsg("  Loading simulaiton cfg file - " & FileName & " unknown Error !")
        End Try

    End Sub

    ''' <summary>
    ''' Chooses what to remove from the selection registers. A unit is removed when a unit is
    ''' selected with no application, and an application when one is selected with no child folder.
    ''' Root or child-folder selections only show a tip, removals need Yes in the confirm box, and
    ''' exceptions are ignored.
    ''' </summary>
    Public Sub RemoveItem()
        Try
            If SelectedRoot = True Then
                Form1.ShowMsg(vbCrLf & "Tips: select UNIT or APPLICATION to be removed .")

            ElseIf SelectedUnit >= 0 Then
                If SelectedApp = -1 Then

                    If MsgBox("The unit " & Units(SelectedUnit).UnitName & vbCrLf & " will be removed and can NOT be recovered. Continue ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "GALLENEX Manager") = MsgBoxResult.Yes Then
                        RemoveUnit(SelectedUnit)
                    End If
                ElseIf SelectedChildFolder = -1 Then
                    If MsgBox("The applicatoin " & Units(SelectedUnit).MdlPara(SelectedApp).NameMdl & vbCrLf & " will be removed and can NOT be recovered. Continue ?", MsgBoxStyle.YesNo, "GALLENEX Manager") = MsgBoxResult.Yes Then
                        RemoveApp(SelectedUnit, SelectedApp)
                    End If
                Else
                    Form1.ShowMsg(vbCrLf & "Tips: select UNIT or APPLICAITON to be removed .")

                End If
            Else
                Form1.ShowMsg(vbCrLf & "Tips: select UNIT or APPLICAITON to be removed .")
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub RemoveUnit(ByVal iUnitSelected As Integer)
        Try
            ' At least one unit must remain.
            If NumUnit > 1 Then
                Dim i As Integer

                ' The unit leaves the active list by shifting ActUnit down over SelectedUnitIndex,
                ' while the Units array keeps its entries. Example: ActUnit 0,1,2 with
                ' SelectedUnitIndex 1 becomes 0,2 with NumUnit 2.
                For i = SelectedUnitIndex To NumUnit - 2
                    ActUnit(i) = ActUnit(i + 1)
                Next i

                NumUnit = NumUnit - 1

                SelectedUnitIndex = -1
                SelectedUnit = -1
                SelectedApp = -1
                SelectedChildFolder = -1

                ' local level of the selected item of TreeView control
                SelectedTreeLvl = SelectedTreeLvl - 1

                ' The change is made to last by saving to Temp, pausing half a second, then
                ' reloading from Temp, which also resets ActUnit to 0..NumUnit-1. The tree is then
                ' rebuilt from the reloaded data, and Temp is cleared last.
                SavePrj(PrjPath, PrjCfgName, PrjName, True)

                System.Threading.Thread.Sleep(500)
                LoadPrj(True)

                Form1.InitTreePanel()
                Form1.RefreshPanel()
                ClearTempFolder()

            Else
                Form1.ShowMsg(vbCrLf & "The last unit can NOT be deleted .")

            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & "Critical Error ! Program will END. ", MsgBoxStyle.Critical, "Remove Unit Function")
        End Try
    End Sub

    Public Sub RemoveApp(ByVal iUnit As Integer, ByVal iApp As Integer)
        Try
            ' A unit must keep at least one application.
            If Units(iUnit).NumMdl > 1 Then

                Dim j As Integer
                If iApp = Units(iUnit).NumMdl - 1 Then
                Else
                    ' Later models move down one slot over iApp, then ReDim Preserve cuts the last
                    ' slot. Example: NumMdl 3 and iApp 0 leave old models 1 and 2 in slots 0 and 1
                    ' of an array of length 2; removing the last model needs no shift.
                    For j = iApp To Units(iUnit).NumMdl - 2
                        Units(iUnit).MdlPara(j) = Units(iUnit).MdlPara(j + 1)

                    Next j

                End If

                Units(iUnit).NumMdl = Units(iUnit).NumMdl - 1

                ReDim Preserve Units(iUnit).MdlPara(Units(iUnit).NumMdl - 1)

                ' CalcNumMdlAssessed runs on the shortened list. NumApp counts applications across
                ' all units.
                CalcNumMdlAssessed(iUnit)

                NumApp = NumApp - 1
                SelectedApp = -1
                SelectedChildFolder = -1

                ' local level of the selected item of TreeView control
                SelectedTreeLvl = SelectedTreeLvl - 1

                ' Uses the same Temp save, reload and tree rebuild as RemoveUnit.
                SavePrj(PrjPath, PrjCfgName, PrjName, True)

                System.Threading.Thread.Sleep(500)

                LoadPrj(True)

                Form1.InitTreePanel()
                Form1.RefreshPanel()
                ' clear "TEMP" folder, MUST be del this folder before leaving this application.
                ClearTempFolder()

            Else
                Form1.ShowMsg(vbCrLf & "The last application can NOT be deleted .")
                Form1.ShowMsg("Tips: Remove the unit or add another application .")
            End If


        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & "Critical Error ! Program will END. ", MsgBoxStyle.Critical, "Remove APP Function")
        End Try
    End Sub

    ''' <summary>
    ''' Makes a deep copy by serializing obj into memory and deserializing it, so obj and everything
    ''' it references must be serializable. Seek rewinds the stream to its start so that Deserialize
    ''' reads from the beginning.
    ''' </summary>
    Public Function myClone(ByVal obj As Object) As Object
        Using ms As MemoryStream = New MemoryStream()
            Dim bf As BinaryFormatter = New BinaryFormatter()
            bf.Serialize(ms, obj)
            ms.Seek(0, SeekOrigin.Begin)
            Return bf.Deserialize(ms)
        End Using
    End Function

End Module
