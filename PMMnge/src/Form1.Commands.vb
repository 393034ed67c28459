' Handles menu, button and grid events of the main form for editing model parameters and exporting
' tags. The central path runs when the grid gains focus. myReoSheetEnter packs the sheet's columns
' and fills blanks with defaults. It copies each column into
' Units(SelectedUnit).MdlPara(SelectedApp) and may offer to create a model, and then InitMdlPanel
' is called. Copy and Paste share UnitCopied and AppCopied, so Copy must run before Paste. Export
' calls AllTagList and then reads AllRtTag and AllHisTag, while Find reads the index triples
' returned by tagFinder.
Imports System.Net
Imports unvell.ReoGrid


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Commits the grid to the selected model. Rows 1 to 11 of each column hold one output's
    ''' fields, and row 0 gets the column's number. Exceptions are swallowed, so InitMdlPanel still
    ''' runs after a failure part way through.
    ''' </summary>
    Private Sub myReoSheetEnter()

        Dim i, j, k, m, ii As Integer

        Dim CurSheet As Object = ReoSheet.CurrentWorksheet
        ii = 88
        ' Entries 0 to 88 stand for sheet columns 1 to 89. Despite the name, True means the column
        ' is empty.
        Dim TagIsUsed(ii) As Boolean

        Try
            k = 0
            For j = 0 To ii
                'marked the colume not used
                TagIsUsed(j) = True
                ' A column counts as used if any of rows 1 to 11 holds a value, so k ends as the
                ' number of used columns.
                For i = 1 To 11
                    If CurSheet(i, j + 1) <> Nothing Then
                        k += 1
                        TagIsUsed(j) = False
                        Exit For
                    End If
                Next
            Next

            ' Example: columns 1 and 3 are filled and column 2 is empty, giving k = 2. At j = 1,
            ' column 2 takes column 3's values, so the used columns end up in columns 1 and 2.
            For j = ii To 0 Step -1
                If TagIsUsed(j) Then
                    ' An empty column is closed up by moving every later column one place left.
                    ' Going from the last column back, the columns still to check have not moved.
                    For i = (j + 1) To ii
                        For m = 1 To 11
                            CurSheet(m, i) = CurSheet(m, i + 1)
                        Next
                    Next
                End If
            Next

            ' Row 0 is renumbered 1 to k across the packed columns.
            For i = 0 To (k - 1)
                CurSheet(0, i + 1) = i + 1
            Next

            'set value for blank cell
            For i = 1 To 11
                For j = 0 To (k - 1)
                    If CurSheet(i, j + 1) Is Nothing Then
                        ' Row i maps to case i - 1. Rows 1, 9, 10 and 11 become "Null", row 2
                        ' becomes 50, row 3 becomes 1, and rows 4 to 8 become 0. For example, an
                        ' empty row 2 in column 1 gets 50.
                        Select Case (i - 1)
                            Case 0, 8, 9, 10
                                CurSheet(i, j + 1) = "Null"
                            Case 1
                                CurSheet(i, j + 1) = 50
                            Case 3, 4, 5, 6, 7
                                CurSheet(i, j + 1) = 0
                            Case 2
                                CurSheet(i, j + 1) = 1
                        End Select
                    End If
                Next
            Next


            'Re-allocate memory for arrays if needed
            If k <> Units(SelectedUnit).MdlPara(SelectedApp).NumOut Then reinitModlPara(k)

            For j = 0 To (Units(SelectedUnit).MdlPara(SelectedApp).NumOut - 1)
                Dim temp As String
                temp = CurSheet(1, j + 1) & CurSheet(10, j + 1) & CurSheet(11, j + 1)

                ' Name, Desc and Operation together may hold at most 23 characters. For example,
                ' 10 + 10 + 4 = 24 prints Code23 (24) and stops the loop, so that column and all
                ' after it are not copied into the model.
                If temp.Length > 23 Then
                    ShowMsg(vbCrLf + "Code23 (" & temp.Length & ")   Name, Desc and Operation of column " & j + 1 & " is too long. ")
                    Exit For
                End If

                CurSheet(1, j + 1) = IIf(CurSheet(1, j + 1) = "", "Null", CurSheet(1, j + 1))
                CurSheet(10, j + 1) = IIf(CurSheet(10, j + 1) = "", "Null", CurSheet(10, j + 1))
                CurSheet(11, j + 1) = IIf(CurSheet(11, j + 1) = "", "Null", CurSheet(11, j + 1))


                ' Rows map in order to NameVar, Means, Weights, the three PC rows, OptVal,
                ' OptAllowance, TagOut, TagDesc and Operation. Cells are converted implicitly, so
                ' non-numeric text in a numeric row throws into the catch.
                Units(SelectedUnit).MdlPara(SelectedApp).NameVar(j) = CurSheet(1, j + 1)
                Units(SelectedUnit).MdlPara(SelectedApp).Means(j) = CurSheet(2, j + 1)
                Units(SelectedUnit).MdlPara(SelectedApp).Weights(j) = CurSheet(3, j + 1)

                Units(SelectedUnit).MdlPara(SelectedApp).PC(0, j) = CurSheet(4, j + 1)
                Units(SelectedUnit).MdlPara(SelectedApp).PC(1, j) = CurSheet(5, j + 1)
                Units(SelectedUnit).MdlPara(SelectedApp).PC(2, j) = CurSheet(6, j + 1)
                Units(SelectedUnit).MdlPara(SelectedApp).OptVal(j) = CurSheet(7, j + 1)
                Units(SelectedUnit).MdlPara(SelectedApp).OptAllowance(j) = CurSheet(8, j + 1)
                Units(SelectedUnit).MdlPara(SelectedApp).TagOut(j) = CurSheet(9, j + 1)
                Units(SelectedUnit).MdlPara(SelectedApp).TagDesc(j) = CurSheet(10, j + 1)
                Units(SelectedUnit).MdlPara(SelectedApp).Operation(j) = CurSheet(11, j + 1)

            Next


            ' Input tags are set equal to the output tags for every output.
            For j = 0 To (Units(SelectedUnit).MdlPara(SelectedApp).NumOut - 1)
                Units(SelectedUnit).MdlPara(SelectedApp).TagIn(j) = Units(SelectedUnit).MdlPara(SelectedApp).TagOut(j)
            Next


            Dim AllWeightsOne As Boolean
            AllWeightsOne = True
            ' The check walks NumInput entries, not NumOut. It passes only if each of those
            ' weights lies within 0.999 to 1.001.
            For j = 0 To (Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
                AllWeightsOne = IIf(Units(SelectedUnit).MdlPara(SelectedApp).Weights(j) > 1.001 Or Units(SelectedUnit).MdlPara(SelectedApp).Weights(j) < 0.999, False, AllWeightsOne)
            Next

            If AllWeightsOne Then
                Select Case MsgBox("Do you want GALLENEX-AI create model for " & Units(SelectedUnit).MdlPara(SelectedApp).NameMdl, vbYesNo, "GALLENEX Manager")
                    Case vbYes
                        If CreateSafeMdl(SelectedUnit, SelectedApp) Then
                            ShowMsg("Msg from GALLENEX-AI: " & Units(SelectedUnit).MdlPara(SelectedApp).NameMdl & " Model created for you, enjoy it !")

                            ' After a successful creation, Weights(0) is set outside that band, so
                            ' the same check on these values would no longer pass.
                            Units(SelectedUnit).MdlPara(SelectedApp).Weights(0) = 1.1
                        End If

                    Case Else
                End Select
            End If

        Catch ex As Exception
        End Try

        ' Runs even after an exception or a Code23 stop.
        InitMdlPanel(SelectedUnit, SelectedApp)

    End Sub
    Private Sub ReoSheet_Enter(sender As Object, e As EventArgs) Handles ReoSheet.Enter

        ' Because the commit runs on focus entry, edits made in the grid are applied the next time
        ' the control is entered.
        myReoSheetEnter()

    End Sub

    Private Sub CopyToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem1.Click

        ' Only the selection is recorded; nothing is copied until Paste calls PasteApp.
        UnitCopied = SelectedUnit
        AppCopied = SelectedApp

    End Sub

    Private Sub PasteToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles PasteToolStripMenuItem1.Click

        ' A negative AppCopied blocks the paste. The tree and panel are rebuilt in both cases.
        If AppCopied < 0 Then
            ShowMsg(vbCrLf + "Please select Application to be copied . ")
        Else
            UnitPastedTo = SelectedUnit
            PasteApp()
        End If

        InitTreePanel()
        GetSelectedNode(theLastNode)
        SetSelectedNode()
        RefreshPanel()

    End Sub

    Private Sub Button1_Next_Click(sender As Object, e As EventArgs) Handles Button1_Next.Click
        SelectedInputNo += 1
        ' Wraps within 0 to NumOut - 1, so with NumOut = 5, Next from 4 goes to 0.
        If SelectedInputNo > Units(SelectedUnit).MdlPara(SelectedApp).NumOut - 1 Then SelectedInputNo = 0
        RefreshPanel()
    End Sub

    Private Sub Button2_Previous_Click(sender As Object, e As EventArgs) Handles Button2_Previous.Click
        SelectedInputNo -= 1
        ' With NumOut = 5, Previous from 0 goes to 4.
        If SelectedInputNo < 0 Then SelectedInputNo = Units(SelectedUnit).MdlPara(SelectedApp).NumOut - 1
        RefreshPanel()
    End Sub

    ''' <summary>
    ''' Writes two UTF-8 CSV files into PrjPath, named after PrjName, overwriting any earlier ones.
    ''' Any exception ends the export silently, possibly after the first file has already been
    ''' written.
    ''' </summary>
    Private Sub ExportTagListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportTagListToolStripMenuItem.Click
        Dim i As Integer
        Dim csvText As String
        Dim tagParts() As String
        Try
            ShowMsg(vbCrLf & "Creating tag list ... ")
            AllTagList()

            csvText = "点类型,点数量" & vbCrLf
            csvText = csvText & 0 & "," & ActNumRtTag & vbCrLf

            ' The code row and the field-name row below each have 51 entries and line up with the
            ' per-tag rows. Each tag therefore gets EULO 0, EUHI 100, LO 10, HI 92 and PVRAWHI
            ' 4095.
            csvText = csvText & "0,1,2,4,49,15,13,10,12,11,17,79,19,18,34,51,60,52,53,54,55,56,57,61,62,63,64,65,66,70,91,75,69,36,37,38,39,46,47,48,40,41,42,43,44,45,71,72,73,6,7" & vbCrLf

            csvText = csvText & "NAME,KIND,DESC,UNIT,FORMAT,LASTPV,PV,EU,EULO,EUHI,PVRAW,SCALEFL,PVRAWLO,PVRAWHI,STATIS,ALMENAB,DEADBAND,LL,LO,HI,HH,RATE,DEV,LLPR,LOPR,HIPR,HHPR,RATEPR,DEVPR,RATECYC,SP,SQRTFL,ALARMDELAY,LINEFL,LINETBL,ROCFL,ROC,L3,L4,L5,L3PR,L4PR,L5PR,H3PR,H4PR,H5PR,H3,H4,H5,GROUP,INDEX" & vbCrLf

            csvText = csvText & "区域,点数量" & vbCrLf
            csvText = csvText & 0 & "," & ActNumRtTag & vbCrLf
            ' Walks all NumRtTag slots but writes only the non-empty ones, while the count rows
            ' above use ActNumRtTag.
            For i = 0 To (NumRtTag - 1)
                If Not AllRtTag(i) = "" Then
                    csvText = csvText & AllRtTag(i) & "," & 0 & ",,1,3,0,0,,0,100,0,0,0,4095,0,0,0,8,10,92,94,20,20,0,0,0,0,0,0,1,0,0,0,0,,0,0,6,4,2,0,0,0,0,0,0,96,98,100,0,1" & vbCrLf
                End If
            Next
            My.Computer.FileSystem.WriteAllText(PrjPath & "\" & PrjName & "_basic.csv", csvText & vbCrLf, False, System.Text.Encoding.UTF8)

            ShowMsg("  Export " & ActNumRtTag & " tags to " & PrjPath & "\" & PrjName & "_basic.csv")

            csvText = "点名称,参数名称,保存方式,参数" & vbCrLf
            For i = 0 To (NumHisTag - 1)
                If Not AllHisTag(i) = "" Then
                    ' Each entry needs a dot. Without one, tagParts(1) throws and the catch ends
                    ' the export with no message.
                    tagParts = Split(AllHisTag(i), ".")
                    ' Each history tag gives two rows that differ only in the last two fields. An
                    ' entry P.Q becomes P,Q,0,0 and P,Q,3,1, and any parts after a second dot are
                    ' ignored.
                    csvText = csvText & tagParts(0) & "," & tagParts(1) & ",0,0" & vbCrLf
                    csvText = csvText & tagParts(0) & "," & tagParts(1) & ",3,1" & vbCrLf
                End If
            Next
            My.Computer.FileSystem.WriteAllText(PrjPath & "\" & PrjName & "_his.csv", csvText & vbCrLf, False, System.Text.Encoding.UTF8)

            ShowMsg("  Export " & ActNumHisTag & " tags to " & PrjPath & "\" & PrjName & "_his.csv" & vbCrLf & "Export tags done. " & vbCrLf)

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Asks for a name. An empty answer or Cancel ends the handler with nothing shown.
    ''' </summary>
    Private Sub FindTagToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FindTagToolStripMenuItem.Click

        Dim i As Integer
        Dim tagname As String
        Dim TargetAddress() As Integer
        Try

            tagname = InputBox("Input tag name", "Find Tag", "")

            If tagname = "" Then Exit Sub

            ShowMsg(vbCrLf & "Trying to find tag :" & vbTab & tagname & vbCrLf)

            TargetAddress = tagFinder(tagname)
            ' The result holds -1 for no hit, or a count n followed by n triples of unit, app and
            ' output index. Hit i reads elements 3i-2, 3i-1 and 3i, so with two hits the triples
            ' are elements 1-3 and 4-6.
            If TargetAddress(0) = -1 Then
                ShowMsg("Can NOT find it. ")
            Else
                ShowMsg("Found " & TargetAddress(0) & " tags in the following location : ")
                For i = 1 To TargetAddress(0)
                    ShowMsg("    Unit_App : " & Units(TargetAddress(3 * i - 2)).MdlPara(TargetAddress(3 * i - 1)).NameMdl & " ." & vbTab & "Tag name : " & Units(TargetAddress(3 * i - 2)).MdlPara(TargetAddress(3 * i - 1)).TagOut(TargetAddress(3 * i)))
                Next
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub VisualizationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VisualizationToolStripMenuItem.Click
        ShowMsg(vbCrLf + "Initializing Centrial Control Platform ... ")
        Dim myCtrl As New MngrCCP
        ' ShowDialog blocks until the MngrCCP window closes.
        myCtrl.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns True when any DNS-resolved address of this machine equals GALLENEXSvrIP, otherwise
    ''' False, including for an empty list. Lookup errors are not caught here.
    ''' </summary>
    Private Function compareLocalIPandSvrIP() As Boolean
        Dim LoclPC As Boolean = False
        Dim addr() As System.Net.IPAddress = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName()).AddressList
        Dim i As IPAddress

        For Each i In addr
            ' The addresses are compared as text, so GALLENEXSvrIP must be written exactly as ToString
            ' gives it.
            If i.ToString() = GALLENEXSvrIP Then
                LoclPC = True
                Exit For
            End If
        Next i
        Return LoclPC
    End Function

    Private Sub Button1_Recovery_Click(sender As Object, e As EventArgs) Handles Button1_Recovery.Click
        ' Runs the same InitMdlPanel call that ends a sheet commit, but without committing the
        ' sheet first.
        InitMdlPanel(SelectedUnit, SelectedApp)
    End Sub

    Private Sub ImportDataForEmulationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportDataForEmulationToolStripMenuItem.Click
        ShowMsg(vbCrLf + "Setting emulation function ...")
        Dim myDlg As New Emulation
        ' Item 1 is checked and selected before the dialog opens. The list must hold at least two
        ' items, or this throws with no handler here.
        myDlg.CheckedListBox1.SetItemChecked(1, True)
        myDlg.CheckedListBox1.SetSelected(1, True)
        myDlg.ShowDialog()
    End Sub



End Class
