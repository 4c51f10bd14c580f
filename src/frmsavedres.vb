' Lists a candidate's saved exam results in a grid and lets the user delete them or reopen one for
' grading. Load opens the shared connection and fills the grid from ResultsBrief or
' Muser_ResultsBrief, chosen by gblnmuser and filtered by gstrcname and gintcid. Double-clicking a
' row queries the same table again, copies that row's details into globals and clears the working
' answer tables. It then replays the row's saved file from the results folder line by line, the
' start of each line choosing a handler that inserts or updates rows. Handlers share intQid and
' strQType, set by earlier qid and qtype lines, so each answer line is tied to the last question
' read; after the replay the grading form opens and this form closes.
Imports System.Data.OleDb
Public Class frmsavedres
    ''' <summary>
    ''' Grid row position of the last double-clicked result. view_muserdet and view_suserdet use it
    ''' as a row index into their own new query, so it picks the right record only if that query
    ''' returns rows in the grid's order.
    ''' </summary>
    Dim currowind As Integer
    ''' <summary>
    ''' Question type from the latest qtype line of the replayed file; procto_insertansid and
    ''' procto_insertanssel write rows only while it is S or M.
    ''' </summary>
    Dim strQType As String
    ''' <summary>
    ''' QId from the latest qid line. Every handler that writes answer data ties its row to this
    ''' value, so in the file each answer line must come after its qid line.
    ''' </summary>
    Dim intQid As Int16
    ''' <summary>
    ''' Running counters for the [Index] values of AnsIds and QuestIds. Both start at 0 with each
    ''' form instance and are incremented before use, so the first qid line gets Index 1.
    ''' </summary>
    Dim intansidind, intQidInd As Int16

    ''' <summary>
    ''' Opens the shared connection only when it is not already open, so repeated calls do not
    ''' reopen it; nothing in this class closes it.
    ''' </summary>
    Private Sub getconn()
        If con.State <> ConnectionState.Open Then
            con.Open()
        End If
    End Sub

    ''' <summary>
    ''' Clears the flag set in Load when the close is user-initiated; closes for other reasons, such
    ''' as Windows shutdown, leave gblncandres as it was.
    ''' </summary>
    Private Sub frmsavedres_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            gblncandres = False
        End If
    End Sub

    ''' <summary>
    ''' The connection must be open before load_results fills its adapters with it. savedfile is
    ''' cleared so that it names a file only after a row has been opened from this form.
    ''' </summary>
    Private Sub frmsavedres_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        getconn()
        gblncandres = True
        savedfile = ""

        load_results()
    End Sub
    ''' <summary>
    ''' Fills the grid with the candidate's result summaries and formats its columns. The grid's
    ''' columns come straight from the SELECT list, so the positional indices used below depend on
    ''' the order of that list.
    ''' </summary>
    Private Sub load_results()
        Dim ds As New DataSet
        Dim strcandname As String
        Dim intcandid As Integer


        ' The candidate name and id come from globals set before this form opens; the name is
        ' bound as a parameter while the id is concatenated into the SQL text.
        strcandname = gstrcname
        intcandid = gintcid

        ' Both branches filter by candidate name and [Index]. Only this branch sorts its rows.
        If gblnmuser = True Then
            'get the saved results
            Dim sda As New OleDbDataAdapter("SELECT CandidateName,ExamName,ExDate,ExTime,Score,Percentage,Result FROM Muser_ResultsBrief where CandidateName = ? and [Index]=" & intcandid & " order by [Index] ", con)
            ' Appending an empty string turns a Nothing name into an empty string before it is
            ' bound.
            sda.SelectCommand.Parameters.AddWithValue("?", strcandname & "")
            sda.Fill(ds, "Muser_ResultsBrief")
            dgsavedres.DataSource = ds.Tables("Muser_ResultsBrief")
        Else
            'get the saved results
            Dim sda As New OleDbDataAdapter("SELECT CandidateName,ExamName,ExDate,ExTime,Score,Percentage,Result FROM ResultsBrief where CandidateName = ? and [Index]= " & intcandid, con)
            sda.SelectCommand.Parameters.AddWithValue("?", strcandname & "")
            sda.Fill(ds, "ResultsBrief")
            dgsavedres.DataSource = ds.Tables("ResultsBrief")
        End If

        ' Positions 0, 1, 4, 5 and 6 are CandidateName, ExamName, Score, Percentage and Result in
        ' the SELECT order; positions 2 and 3, the date and time, are handled by name further
        ' down.
        dgsavedres.Columns(0).HeaderText = "Candidate Name"
        dgsavedres.Columns(0).Width = 75
        dgsavedres.Columns(1).HeaderText = "Exam Name"
        dgsavedres.Columns(1).Width = 275
        dgsavedres.Columns(4).HeaderText = "Score"
        dgsavedres.Columns(4).Width = 50
        dgsavedres.Columns(5).HeaderText = "Percentage"
        dgsavedres.Columns(6).HeaderText = "Result"
        dgsavedres.Columns(6).Width = 50


        Dim custdatestyle As New DataGridViewCellStyle()
        ' Shows the day without padding, the abbreviated month name and the four-digit year.
        custdatestyle.Format = "d MMM yyyy"
        dgsavedres.Columns("ExDate").HeaderCell.Value = "Date"
        dgsavedres.Columns("ExDate").DefaultCellStyle = custdatestyle


        Dim custtimestyle As New DataGridViewCellStyle()
        ' When the cell holds a date/time value this gives a 12-hour clock with no zero padding
        ' and no AM/PM marker, so 15:05:07 displays as 3:5:7.
        custtimestyle.Format = "h:m:s"
        dgsavedres.Columns("ExTime").HeaderCell.Value = "Time"
        dgsavedres.Columns("ExTime").DefaultCellStyle = custtimestyle

        ' The selection colours match the normal cell colours, so a selected row looks no
        ' different from the others.
        dgsavedres.DefaultCellStyle.SelectionBackColor = Color.FromKnownColor(KnownColor.Window)
        dgsavedres.DefaultCellStyle.SelectionForeColor = Color.FromKnownColor(KnownColor.ControlText)

        dgsavedres.ColumnHeadersDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
    End Sub

    ''' <summary>
    ''' Disposes the exam form's default instance if it still exists, then activates a newly
    ''' constructed mode form and closes and disposes this one.
    ''' </summary>
    Private Sub butclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butclose.Click
        If frmexam.IsDisposed = False Then
            frmexam.Dispose()
        End If
        Dim objfrmmode As New frmmode
        objfrmmode.Activate()
        Me.Close()
        Me.Dispose(False)
    End Sub

    ''' <summary>
    ''' Stores the clicked row's position first, because the detail methods read currowind rather
    ''' than taking the row as an argument; gblnmuser picks the same table that load_results used.
    ''' </summary>
    Private Sub dgsavedres_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgsavedres.CellDoubleClick
        currowind = dgsavedres.CurrentRow.Index
        If gblnmuser = True Then
            view_muserdet()
        Else
            view_suserdet()
        End If
    End Sub
    ''' <summary>
    ''' Loads one saved Muser_ResultsBrief result. It reads the candidate's rows again, takes the
    ''' row at currowind and copies its file name and exam details into globals. It then clears the
    ''' working tables and rebuilds them from that file.
    ''' </summary>
    Private Sub view_muserdet()
        Dim strcandname As String
        Dim intcanid As Integer
        Dim strFname As String

        strcandname = gstrcname
        intcanid = gintcid
        ' Selects the grid's columns plus PassScore, MaxScore and FileName, which the grid does
        ' not show.
        Dim sda As New OleDbDataAdapter("SELECT CandidateName,ExamName,ExDate,ExTime,Score,PassScore,MaxScore,Percentage,Result,FileName FROM Muser_ResultsBrief where CandidateName=? and [Index]=" & intcanid, con)
        sda.SelectCommand.Parameters.AddWithValue("?", strcandname & "")
        Dim captureTable As New DataTable()
        sda.Fill(captureTable)

        ' With no rows nothing is cleared or replayed and the form stays open. A currowind at or
        ' beyond the row count would make the Rows lookups below throw.
        If captureTable.Rows.Count = 0 Then
            MsgBox("No results found", MsgBoxStyle.Information, "Results")
            Return
        End If
        'identify the file that should be opened
        strFname = captureTable.Rows(currowind).Item("FileName")
        ' These globals outlive this form, which fetchfilecontent closes at its end, so they still
        ' name the chosen result afterwards.
        savedfile = strFname
        gstrmuser = captureTable.Rows(currowind).Item("CandidateName")
        gstrExamName = captureTable.Rows(currowind).Item("ExamName")
        gstrExamDate = captureTable.Rows(currowind).Item("ExDate")
        gstrExamTime = captureTable.Rows(currowind).Item("ExTime")
        Dim intscore, intpassscore, intmaxscore, intper As Int16
        Dim strres As String


        ' Each Item value is converted implicitly to Int16, so a null or a value above 32767 in
        ' these columns throws here.
        intscore = captureTable.Rows(currowind).Item("Score")
        intpassscore = captureTable.Rows(currowind).Item("PassScore")
        intmaxscore = captureTable.Rows(currowind).Item("MaxScore")
        intper = captureTable.Rows(currowind).Item("Percentage")
        strres = captureTable.Rows(currowind).Item("Result")

        '* delete all previous records
        delete_tableentry()
        '* then update tables with results from the que.qus
        fetchfilecontent(strFname)

    End Sub
    ''' <summary>
    ''' Follows the same steps as view_muserdet against ResultsBrief, except that the candidate name
    ''' goes to gstrsuser instead of gstrmuser.
    ''' </summary>
    Private Sub view_suserdet()
        Dim strcandname As String
        Dim intcanid As Integer
        Dim strFname As String

        strcandname = gstrcname
        intcanid = gintcid

        Dim sda As New OleDbDataAdapter("SELECT CandidateName,ExamName,ExDate,ExTime,Score,PassScore,MaxScore,Percentage,Result,FileName FROM ResultsBrief where CandidateName=? and [Index]=" & intcanid, con)
        sda.SelectCommand.Parameters.AddWithValue("?", strcandname & "")
        Dim captureTable As New DataTable()
        sda.Fill(captureTable)

        If captureTable.Rows.Count = 0 Then
            MsgBox("No results found", MsgBoxStyle.Information, "Results")
            Return
        End If

        'identify the file that should be opened
        strFname = captureTable.Rows(currowind).Item("FileName")
        savedfile = strFname
        gstrsuser = captureTable.Rows(currowind).Item("CandidateName")
        gstrExamName = captureTable.Rows(currowind).Item("ExamName")
        gstrExamDate = captureTable.Rows(currowind).Item("ExDate")
        gstrExamTime = captureTable.Rows(currowind).Item("ExTime")
        Dim intscore, intpassscore, intmaxscore, intper As Int16
        Dim strres As String

        intscore = captureTable.Rows(currowind).Item("Score")
        intpassscore = captureTable.Rows(currowind).Item("PassScore")
        intmaxscore = captureTable.Rows(currowind).Item("MaxScore")
        intper = captureTable.Rows(currowind).Item("Percentage")
        strres = captureTable.Rows(currowind).Item("Result")

        '* delete all previous records
        delete_tableentry()
        '* then update tables with results from the que.qus
        fetchfilecontent(strFname)
    End Sub
    ''' <summary>
    ''' Replays a saved result file into the working tables. It then opens the grading form and
    ''' closes this one, whether or not the file exists.
    ''' </summary>
    Private Sub fetchfilecontent(ByVal strfname As String)
        Dim filepath As String
        ' Files are looked up in a results folder under the application path, with the stored file
        ' name appended unchanged.
        filepath = App_path() & "\results\" & strfname
        If System.IO.File.Exists(filepath) Then
            Dim objstreamreader As IO.StreamReader
            Dim objstreamfile As IO.FileStream

            Dim strnewline As String
            ' The file is opened read-only; closing the reader at the end also closes this stream.
            objstreamfile = New IO.FileStream(filepath, IO.FileMode.Open, IO.FileAccess.Read)
            objstreamreader = New IO.StreamReader(objstreamfile)

            ' Peek returns -1 at the end of the stream, so the loop reads every line. Blank lines
            ' match no tag and are skipped. An exception in any handler leaves this loop with the
            ' tables only partly rebuilt and the grading form not opened.
            Do While objstreamreader.Peek <> -1
                strnewline = objstreamreader.ReadLine()
                strnewline = Trim(strnewline)
                ' Each line is dispatched on the tag it starts with, since InStr returns 1 only
                ' when the line begins with the tag. selansid gives 4 for ansid, so those two
                ' branches never overlap.
                If InStr(strnewline, "qid") = 1 Then
                    '* the new line is qid, then insert qid in qid table
                    procto_insertqid(strnewline)
                ElseIf InStr(strnewline, "qtype") = 1 Then
                    Dim Arr() As String
                    ' For example, 'qtype: M' splits into 'qtype' and ' M', and the trim leaves M.
                    ' The type is only stored here; no row is written.
                    Arr = Split(strnewline, ":")
                    strQType = Arr(1)
                    strQType = Trim(strQType)
                ElseIf InStr(strnewline, "unotes") = 1 Then
                    procto_insertunotes(strnewline)
                ElseIf InStr(strnewline, "ansid") = 1 Then
                    procto_insertansid(strnewline)
                ElseIf InStr(strnewline, "selansid") = 1 Then
                    procto_insertanssel(strnewline)
                ElseIf InStr(strnewline, "testansid") = 1 Then
                    procto_inserttestletanssel(strnewline)
                ElseIf InStr(strnewline, "simucmdind") = 1 Then
                    procto_insertsimucmdtyped(strnewline)
                ElseIf InStr(strnewline, "simletansid") = 1 Then
                    procto_insertsimletanssel(strnewline)
                ElseIf InStr(strnewline, "dtanssno") = 1 Then
                    proctoinsert_dragdroptype2table(strnewline)
                ElseIf InStr(strnewline, "dt1ansSno") = 1 Then
                    proctoinsert_dragdroptype1table(strnewline)
                ElseIf InStr(strnewline, "dt3ansind") = 1 Then
                    proctoinsert_dragdroptype3table(strnewline)
                ElseIf InStr(strnewline, "sim1field1") = 1 Then
                    proctoinsert_waptypetable(strnewline)
                ElseIf InStr(strnewline, "sim1macdet") = 1 Then
                    proctoinsert_macaddfiltertable(strnewline)
                ElseIf InStr(strnewline, "wlcdet") = 1 Then
                    proctoinsert_wlctable(strnewline)
                ElseIf InStr(strnewline, "removewlcdet") Then
                    proctoupdate_wlctable(strnewline)
                End If
            Loop
            objstreamreader.Close()
        End If
        ' gblnResOpen is set and the grading form shown even when the file was missing; in that
        ' case the working tables stay as delete_tableentry left them.
        gblnResOpen = True
        Dim objfrmgrade As New frmgrade
        objfrmgrade.Show()
        Me.Close()
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Stores a user note for the current question. Only the text between the first and second
    ''' colon is kept, so 'unotes: see a: b' stores 'see a'.
    ''' </summary>
    Private Sub procto_insertunotes(ByVal strnline As String)
        Dim arr() As String
        arr = Split(strnline, ":")
        arr(1) = Trim(arr(1))
        Dim strunotes As String
        strunotes = arr(1)
        strunotes = IIf(IsDBNull(strunotes), "NA", strunotes)
        Dim objcmd As OleDbCommand
        ' The note is bound as a parameter, while Qid comes from intQid.
        objcmd = New OleDbCommand("INSERT INTO User_Notes(notesfor_ques,Qid)VALUES (?," & intQid & ")", con)
        objcmd.Parameters.AddWithValue("?", strunotes)
        objcmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Example: 'qid: 42' sets intQid to 42; if it is the third qid line in the file, it inserts
    ''' Index 3, QId 42. The implicit Int16 conversion throws on non-numeric text or on values
    ''' beyond 32767.
    ''' </summary>
    Private Sub procto_insertqid(ByVal strnline As String)
        Dim Arr() As String
        Arr = Split(strnline, ":")
        Arr(1) = Trim(Arr(1))
        intQid = Arr(1)
        intQidInd = intQidInd + 1
        Dim objCmd As OleDbCommand
        objCmd = New OleDbCommand("INSERT INTO QuestIds ([Index],QId) VALUES (" & intQidInd & "," & intQid & ")", con)
        objCmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' The [Index] counter advances on every ansid line, but rows are written only for S and M
    ''' questions. Stored Index values can therefore have gaps: two ansid lines under any other type
    ''' leave Index 1 and 2 unused.
    ''' </summary>
    Private Sub procto_insertansid(ByVal strnline As String)
        Dim arr() As String
        arr = Split(strnline, ":")
        arr(1) = Trim(arr(1))
        Dim intansid As Int16
        intansid = arr(1)
        intansidind = intansidind + 1
        If strQType = "S" Or strQType = "M" Then
            Dim objcmd As OleDbCommand
            objcmd = New OleDbCommand("INSERT INTO AnsIds ([Index],AnsId,Qid) VALUES (" & intansidind & "," & intansid & "," & intQid & ")", con)
            objcmd.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' Records a selected answer for the current question. For 'selansid: 3' under an S or M
    ''' question it inserts QId = intQid, Answer = 3. There is no check for repeats, so a repeated
    ''' line inserts a repeated row.
    ''' </summary>
    Private Sub procto_insertanssel(ByVal strnline As String)
        Dim arr() As String
        arr = Split(strnline, ":")
        arr(1) = Trim(arr(1))
        Dim intansid As Int16
        intansid = arr(1)

        If strQType = "S" Or strQType = "M" Then
            Dim objcmd As OleDbCommand
            objcmd = New OleDbCommand("INSERT INTO AnsSelected (QId,Answer) VALUES (" & intQid & "," & intansid & ")", con)
            objcmd.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' Expects three '#'-separated parts, each 'name: value', read by position only. 'testansid:
    ''' 2#a: 5#b: 1' sets AnsSel to 1 on the Testlet_ScAns row with Qid = intQid, SubQid 5 and AnsId
    ''' 2. Fewer than three parts, or a part without a colon, throws.
    ''' </summary>
    Private Sub procto_inserttestletanssel(ByVal strnline As String)
        Dim Arr() As String
        Arr = Split(strnline, "#")
        Dim str1, str2, str3 As String
        str1 = Arr(0)
        str2 = Arr(1)
        str3 = Arr(2)
        Dim intSubqid, intAnsid, intAnsSel As Int16
        Dim arr1() As String
        'find the testlet answer id
        arr1 = Split(str1, ":")
        arr1(1) = Trim(arr1(1))
        intAnsid = CType(arr1(1), Int16)
        Dim arr2() As String
        arr2 = Split(str2, ":")
        arr2(1) = Trim(arr2(1))
        intSubqid = CType(arr2(1), Int16)
        Dim arr3() As String
        arr3 = Split(str3, ":")
        arr3(1) = Trim(arr3(1))
        intAnsSel = CType(arr3(1), Int16)
        Dim sqlUp As String
        ' This is an update, so nothing changes unless the row already exists. delete_tableentry
        ' sets every AnsSel to 0 beforehand, so only the file's selections end up set.
        sqlUp = ("update Testlet_ScAns set AnsSel=" & intAnsSel & " where Qid=" & intQid & " and SubQid=" & intSubqid & " and AnsId=" & intAnsid)
        Dim objcmd As OleDbCommand
        objcmd = New OleDbCommand(sqlUp, con)
        objcmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Uses the same three-part layout as the testlet handler, applied to Simlet_Ans.
    ''' </summary>
    Private Sub procto_insertsimletanssel(ByVal strnline As String)
        Dim Arr() As String
        Arr = Split(strnline, "#")
        Dim str1, str2, str3 As String
        str1 = Arr(0)
        str2 = Arr(1)
        str3 = Arr(2)
        Dim intSubqid, intAnsid, intAnsSel As Int16
        Dim arr1() As String
        'find the simlet answer id
        arr1 = Split(str1, ":")
        arr1(1) = Trim(arr1(1))
        intAnsid = CType(arr1(1), Int16)
        Dim arr2() As String
        arr2 = Split(str2, ":")
        arr2(1) = Trim(arr2(1))
        intSubqid = CType(arr2(1), Int16)
        Dim arr3() As String
        arr3 = Split(str3, ":")
        arr3(1) = Trim(arr3(1))
        intAnsSel = CType(arr3(1), Int16)
        Dim sqlUp As String
        sqlUp = ("update Simlet_Ans set AnsSel=" & intAnsSel & " where Qid=" & intQid & " and SubQid=" & intSubqid & " and AnsId=" & intAnsid)
        Dim objcmd As OleDbCommand
        objcmd = New OleDbCommand(sqlUp, con)
        objcmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Marks one simulator command as typed: 'simucmdind: 4' sets CmdTyped to yes for the current
    ''' QId and Index 4. delete_tableentry first set every CmdTyped to No.
    ''' </summary>
    Private Sub procto_insertsimucmdtyped(ByVal strnline As String)
        Dim Arr() As String
        Arr = Split(strnline, ":")
        Arr(1) = Trim(Arr(1))
        Dim intValue As Int16
        intValue = Arr(1)
        Dim objCmd As OleDbCommand
        objCmd = New OleDbCommand("UPDATE Simulator_Commands SET CmdTyped  = yes where QId = " & intQid & " and [Index] = " & intValue, con)
        objCmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' The three parts give AnsSrno, AnsSel and AnsRand in that order. For 'dtanssno: 3#x: 1#y: 2',
    ''' the DragNDrop row with AnsSrno 3 gets AnsSel 1 and AnsRand 2.
    ''' </summary>
    Private Sub proctoinsert_dragdroptype2table(ByVal strnline As String)
        Dim Arr() As String
        Dim str1, str2, str3 As String
        Dim intAnssrno, intAnsSel, intAnsRand As Int16
        Arr = Split(strnline, "#")
        str1 = Arr(0)
        str2 = Arr(1)
        str3 = Arr(2)
        Dim arr1() As String
        'find the dragndrop answer id
        arr1 = Split(str1, ":")
        arr1(1) = Trim(arr1(1))
        intAnssrno = CType(arr1(1), Int16)
        Dim arr2() As String
        arr2 = Split(str2, ":")
        arr2(1) = Trim(arr2(1))
        intAnsSel = CType(arr2(1), Int16)
        Dim arr3() As String
        arr3 = Split(str3, ":")
        arr3(1) = Trim(arr3(1))
        intAnsRand = CType(arr3(1), Int16)

        Dim sqlUp As String
        sqlUp = ("update DragNDrop set AnsSel=" & intAnsSel & ",AnsRand=" & intAnsRand & " where Qid=" & intQid & " and AnsSrno=" & intAnssrno)
        Dim objcmd As OleDbCommand
        objcmd = New OleDbCommand(sqlUp, con)
        objcmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Same layout as the DragNDrop handler, but it writes DragDropType1, and its third value goes
    ''' to the column AnsRnd.
    ''' </summary>
    Private Sub proctoinsert_dragdroptype1table(ByVal strnline As String)
        Dim Arr() As String
        Dim str1, str2, str3 As String
        Dim intAnssrno, intAnsSel, intAnsRand As Int16
        Arr = Split(strnline, "#")
        str1 = Arr(0)
        str2 = Arr(1)
        str3 = Arr(2)
        Dim arr1() As String
        'find the dragndrop answer id
        arr1 = Split(str1, ":")
        arr1(1) = Trim(arr1(1))
        intAnssrno = CType(arr1(1), Int16)
        Dim arr2() As String
        arr2 = Split(str2, ":")
        arr2(1) = Trim(arr2(1))
        intAnsSel = CType(arr2(1), Int16)
        Dim arr3() As String
        arr3 = Split(str3, ":")
        arr3(1) = Trim(arr3(1))
        intAnsRand = CType(arr3(1), Int16)

        Dim sqlUp As String
        sqlUp = ("update DragDropType1 set AnsSel=" & intAnsSel & ",AnsRnd=" & intAnsRand & " where Qid=" & intQid & " and AnsSrNo=" & intAnssrno)
        Dim objcmd As OleDbCommand
        objcmd = New OleDbCommand(sqlUp, con)
        objcmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Takes only two parts: the AnsInd to match and the selection. The selection is kept as text
    ''' and bound as a parameter, not converted to a number.
    ''' </summary>
    Private Sub proctoinsert_dragdroptype3table(ByVal strnline As String)
        Dim Arr() As String
        Dim str1, str2 As String
        Dim intAnssrno As Int16
        Dim strAnsSel As String
        Arr = Split(strnline, "#")
        str1 = Arr(0)
        str2 = Arr(1)
        Dim arr1() As String
        'find the dragndrop answer id
        arr1 = Split(str1, ":")
        arr1(1) = Trim(arr1(1))
        intAnssrno = CType(arr1(1), Int16)
        Dim arr2() As String
        arr2 = Split(str2, ":")
        arr2(1) = Trim(arr2(1))
        strAnsSel = arr2(1)

        Dim sqlUp As String
        sqlUp = ("update DragNDrop1 set AnsSel=? where Qid=" & intQid & " and AnsInd=" & intAnssrno)
        Dim objcmd As OleDbCommand
        objcmd = New OleDbCommand(sqlUp, con)
        objcmd.Parameters.AddWithValue("?", strAnsSel)
        objcmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Inserts one accpoint_wireless row. The text after the first colon must hold at least nine
    ''' '#'-separated values, taken in the column order of the INSERT below.
    ''' </summary>
    Private Sub proctoinsert_waptypetable(ByVal strnline As String)
        Dim arr() As String
        arr = Split(strnline, ":")
        ' A UBound above 0 means the line had a colon; a line without one is ignored. Values are
        ' cut at any further colon, since only arr(1) is used.
        If UBound(arr) > 0 Then
            Dim arr1() As String
            Dim strwirelessconf, strwirelessnetmode, strwirelessnetname, strwirelesschannel As String
            Dim strwirelessbroadcast, strwirelesssecmode, strwirelessmacfilter As String
            Dim hostname, strwirelesssecpass As String

            arr1 = Split(Trim(arr(1)), "#")


            'insert this into accpoint_wireless table
            strwirelessconf = arr1(0)
            strwirelessnetmode = arr1(1)
            strwirelessnetname = arr1(2)
            strwirelesschannel = arr1(3)
            strwirelessbroadcast = arr1(4)
            strwirelesssecmode = arr1(5)
            strwirelessmacfilter = arr1(6)
            hostname = arr1(7)
            strwirelesssecpass = arr1(8)


            Dim objcmd As OleDbCommand
            ' The nine values are bound as parameters in column order. qid and userstatus are
            ' written into the SQL text, with True concatenated as the word True.
            objcmd = New OleDbCommand("insert into accpoint_wireless(wireless_conf,wireless_netmode,wireless_netname,wireless_channel,wireless_broadcast,wireless_secmode,wireless_macfilter,hostname,wireless_secpass,qid,userstatus) values(?,?,?,?,?,?,?,?,?," & intQid & "," & True & ")", con)
            objcmd.Parameters.AddWithValue("?", strwirelessconf)
            objcmd.Parameters.AddWithValue("?", strwirelessnetmode)
            objcmd.Parameters.AddWithValue("?", strwirelessnetname)
            objcmd.Parameters.AddWithValue("?", strwirelesschannel)
            objcmd.Parameters.AddWithValue("?", strwirelessbroadcast)
            objcmd.Parameters.AddWithValue("?", strwirelesssecmode)
            objcmd.Parameters.AddWithValue("?", strwirelessmacfilter)
            objcmd.Parameters.AddWithValue("?", hostname)
            objcmd.Parameters.AddWithValue("?", strwirelesssecpass)
            objcmd.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' Inserts one accpoint_macfilter row per 'mac-permit-deny' entry, all under the device name
    ''' AP1.
    ''' </summary>
    Private Sub proctoinsert_macaddfiltertable(ByVal strnline As String)
        Dim i As Integer = 0
        Dim arr1() As String

        Dim strfinalarr() As String
        Dim strdevname As String

        Dim arr2() As String
        Dim strmacaddr, strpermit, strdeny As String


        strdevname = "AP1"

        ReDim strfinalarr(0)
        arr1 = Split(strnline, "#")

        '* ignore the first field of the array and loop from count 1 to UBOUND-1
        '* as the last array element has the starting of other parameteres
        For i = 1 To UBound(arr1) - 1
            strfinalarr(UBound(strfinalarr)) = arr1(i)
            ' ReDim Preserve always leaves one empty slot at the end. The next loop stops at
            ' UBound - 1, which excludes it, so the example above yields exactly two entries.
            ReDim Preserve strfinalarr(UBound(strfinalarr) + 1)
        Next
        For i = 0 To UBound(strfinalarr) - 1
            ' Each entry must split on '-' into at least three pieces: the address, permit and
            ' deny.
            arr2 = Split(strfinalarr(i), "-")
            strmacaddr = arr2(0)
            strpermit = arr2(1)
            strdeny = arr2(2)
            Dim objcmd As OleDbCommand
            objcmd = New OleDbCommand("insert into accpoint_macfilter(devname,clientmacaddr,permit,deny,qid,userstatus) values(?,?,?,?," & intQid & "," & True & ")", con)
            objcmd.Parameters.AddWithValue("?", strdevname)
            objcmd.Parameters.AddWithValue("?", strmacaddr)
            ' Permit and deny must be text that converts to Boolean, such as True or False;
            ' anything else throws and stops the replay.
            objcmd.Parameters.AddWithValue("?", CType(Trim(strpermit), Boolean))
            objcmd.Parameters.AddWithValue("?", CType(Trim(strdeny), Boolean))
            objcmd.ExecuteNonQuery()
        Next
    End Sub
    ''' <summary>
    ''' Prepares the working tables for a replay. Tables the handlers insert into are emptied.
    ''' Tables they only update keep their rows and have their answer columns reset, because those
    ''' updates need the rows to exist.
    ''' </summary>
    Private Sub delete_tableentry()
        Dim objcmd As OleDbCommand
        objcmd = New OleDbCommand("DELETE * from QuestIds", con)
        objcmd.ExecuteNonQuery()
        objcmd = New OleDbCommand("DELETE * from AnsIds", con)
        objcmd.ExecuteNonQuery()
        objcmd = New OleDbCommand("DELETE * from AnsSelected", con)
        objcmd.ExecuteNonQuery()
        objcmd = New OleDbCommand("delete * from User_Notes", con)
        objcmd.ExecuteNonQuery()
        objcmd = New OleDbCommand("update Testlet_ScAns set AnsSel=0", con)
        objcmd.ExecuteNonQuery()
        objcmd = New OleDbCommand("update Simulator_commands set CmdTyped=No", con)
        objcmd.ExecuteNonQuery()
        objcmd = New OleDbCommand("update Simlet_Ans set AnsSel=0", con)
        objcmd.ExecuteNonQuery()

        objcmd = New OleDbCommand("update DragNDrop set AnsSel=0", con)
        objcmd.ExecuteNonQuery()
        ' DragNDrop1 is reset to null, matching the text value its handler writes, while the other
        ' AnsSel columns get 0.
        objcmd = New OleDbCommand("update DragNDrop1 set AnsSel=null", con)
        objcmd.ExecuteNonQuery()
        objcmd = New OleDbCommand("update DragDropType1 set AnsSel=0", con)
        objcmd.ExecuteNonQuery()
        objcmd = New OleDbCommand("DELETE * from accpoint_wireless", con)
        objcmd.ExecuteNonQuery()
        objcmd = New OleDbCommand("DELETE * from accpoint_macfilter", con)
        objcmd.ExecuteNonQuery()
        ' tbl_wlans is emptied even though update_wlantable updates it, so an enabledisable or
        ' remove line only affects a profile created earlier in the same file.
        objcmd = New OleDbCommand("DELETE * from tbl_wlans", con)
        objcmd.ExecuteNonQuery()
        objcmd = New OleDbCommand("DELETE * from tbl_controller_interfacedetails", con)
        objcmd.ExecuteNonQuery()
        objcmd = New OleDbCommand("DELETE * from tbl_radiusauthentication", con)
        objcmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Deletes each selected result's file and summary record, then removes the row from the grid.
    ''' </summary>
    Private Sub butdelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butdelete.Click
        Dim i As Integer
        Dim rowindex As Integer = -1


        If dgsavedres.Rows.Count = 0 Then
            MsgBox("No results to delete")
            Return
        End If

        Dim objreader As OleDbDataReader
        Dim strFName As String
        ' Any answer other than No continues, so only No cancels.
        If MsgBox("Do you want to delete a row", MsgBoxStyle.YesNo) <> MsgBoxResult.No Then

            ' The loop's upper bound is fixed when it starts, but rows are removed inside it, so
            ' the check against the current Count skips indexes that no longer exist.
            For i = 0 To dgsavedres.Rows.Count - 1
                If i < dgsavedres.Rows.Count Then
                    If dgsavedres.Rows(i).Selected Then
                        Dim rowindex1 As Integer

                        rowindex1 = dgsavedres.CurrentRow.Index

                        rowindex = i
                        Dim objcmd As OleDbCommand
                        If gblnmuser = True Then
                            ' The FileName query uses the same filter as the grid so that its
                            ' records line up with grid positions.
                            objcmd = New OleDbCommand("select FileName FROM Muser_ResultsBrief where CandidateName=? and [Index]=" & gintcid, con)
                        Else
                            objcmd = New OleDbCommand("select FileName FROM ResultsBrief where CandidateName=? and [Index]=" & gintcid, con)
                        End If
                        objcmd.Parameters.AddWithValue("?", gstrcname & "")

                        objreader = objcmd.ExecuteReader()
                        ' The records come in the grid's order, so row i's record is the (i + 1)th.
                        For intrec As Integer = 0 To i
                            objreader.Read()
                        Next
                        ' Item is converted implicitly to String. If the reader holds fewer than i
                        ' + 1 records, the last Read returns False and this access throws.
                        strFName = objreader.Item("FileName")
                        objreader.Close()
                        'is the file present
                        Dim filepath As String
                        filepath = App_path() & "\results\" & strFName
                        ' The file is removed only if it is present, so a missing file does not
                        ' stop the record from being deleted.
                        If System.IO.File.Exists(filepath) = True Then
                            System.IO.File.Delete(filepath)
                        End If
                        If gblnmuser = True Then
                            ' Deletes by FileName alone, so every summary record with that file
                            ' name is removed, whatever its candidate.
                            objcmd = New OleDbCommand("DELETE from Muser_ResultsBrief where FileName = ? ", con)
                            objcmd.Parameters.AddWithValue("?", strFName)
                            objcmd.ExecuteNonQuery()
                        Else
                            objcmd = New OleDbCommand("DELETE from ResultsBrief where FileName = ? ", con)
                            objcmd.Parameters.AddWithValue("?", strFName)
                            objcmd.ExecuteNonQuery()
                        End If

                        ' Removing a row shifts later rows up and lowers Rows.Count, which the
                        ' Count check at the top of the loop allows for.
                        dgsavedres.Rows.Remove(dgsavedres.CurrentRow)

                    End If
                End If
            Next
            ' rowindex stays -1 only when no row was selected, so the prompt appears only then.
            If rowindex = -1 Then
                MsgBox("Please select a row to delete")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Dispatches a wlcdet line on its second '#'-separated field, compared without trimming.
    ''' 'wlcdet#qos#...' goes to the qos handler, and a mode matching none of the four is ignored.
    ''' Each handler then reads its fields by position from the same whole line.
    ''' </summary>
    Private Sub proctoinsert_wlctable(ByVal strnewline As String)
        Dim arr() As String
        Dim strmode As String
        arr = Split(strnewline, "#")
        strmode = arr(1)
        If strmode = "qos" Then
            procto_insertqos_tbl(strnewline)
        ElseIf strmode = "wlan" Then
            procto_insert_wlantable(strnewline)
        ElseIf strmode = "controller" Then
            procto_insertcontrollertable(strnewline)
        ElseIf strmode = "radius" Then
            procto_insertradiustable(strnewline)
        End If
    End Sub
    ''' <summary>
    ''' Joins parts 2 to 4 back with '#' and stores the result as userans for the current question,
    ''' so 'removewlcdet#x#a#b#c' stores 'a#b#c'. Fewer than five parts throws.
    ''' </summary>
    Private Sub proctoupdate_wlctable(ByVal strnewline As String)
        Dim str() As String
        Dim strusrans As String
        str = Split(strnewline, "#")
        strusrans = str(2) & "#" & str(3) & "#" & str(4)
        Dim objcmd As OleDbCommand
        objcmd = New OleDbCommand("update tbl_wirelesscontroller_qusans set userans=? where qid=" & intQid, con)
        objcmd.Parameters.AddWithValue("?", strusrans)
        objcmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Updates the existing tbl_qosprofile row matched by profile name (part 3) and qid. It writes
    ''' the description (part 4) and protocol type (part 5), then sets userstatus from part 7 and
    ''' AnsCor from part 8.
    ''' </summary>
    Private Sub procto_insertqos_tbl(ByVal strnewline As String)
        Dim arr() As String
        Dim ind_val As Integer
        Dim strqos_profname, strqos_description, strqos_prottype As String

        arr = Split(strnewline, "#")
        ' Part 2 must be numeric, since the implicit Integer conversion throws otherwise.
        ind_val = Trim(arr(2))
        strqos_profname = Trim(arr(3))
        strqos_description = Trim(arr(4))
        strqos_prottype = Trim(arr(5))

        arr(7) = Trim(arr(7))
        Dim stat As Boolean
        stat = CType(arr(7), Boolean)

        arr(8) = Trim(arr(8))
        Dim bansCor As Boolean
        bansCor = CType(arr(8), Boolean)

        Dim objcmd As OleDbCommand
        ' OleDb binds ? placeholders by position, not by name. The AddWithValue calls must
        ' therefore follow placeholder order: description, protocol type, then the profile name in
        ' the WHERE clause.
        objcmd = New OleDbCommand("update tbl_qosprofile set qos_description=?,qos_prottype=?,userstatus=" & stat & ",AnsCor=" & bansCor & " where qos_profname=? and qid=" & intQid, con)
        objcmd.Parameters.AddWithValue("?", strqos_description)
        objcmd.Parameters.AddWithValue("?", strqos_prottype)
        objcmd.Parameters.AddWithValue("?", strqos_profname)
        objcmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Part 2 selects the action. remove and enabledisable go to update_wlantable; anything else
    ''' inserts a new tbl_wlans row built from parts 3 to 27, skipping part 25.
    ''' </summary>
    Private Sub procto_insert_wlantable(ByVal strnewline As String)
        Dim arr() As String
        Dim strwlan_tyep, strwlan_prof_name, strwlan_ssid As String
        Dim strmode As String
        Dim strwlan_id As Integer
        Dim strwlan_status As Boolean
        Dim strwlan_rad_pol, strwlan_interfacegrp As String
        Dim strwlan_mcastvlan, strwlan_broadcast As Boolean
        Dim strwlan_sec_layer2sec As String
        Dim strwlan_mac_filt, strwlan_wpapol, strwlan_wPA2Pol As Boolean
        Dim strwlan_wpa2encrypt, strwlan_authkey, strwlan_pskformat As String
        Dim strwlan_psk, strwlan_qosvalue, strwlan_wmmpol As String
        Dim strwlan_apcac, strwlan_clientcac As Boolean
        Dim strwlan_maxallowclient As Integer


        strwlan_tyep = ""
        strwlan_prof_name = ""
        Dim statwlanprofcreate As Boolean

        strwlan_rad_pol = ""
        strwlan_wpa2encrypt = "" : strwlan_authkey = "" : strwlan_pskformat = ""
        strwlan_psk = "" : strwlan_qosvalue = "" : strwlan_wmmpol = ""


        arr = Split(strnewline, "#")
        strmode = Trim(arr(2))
        If strmode <> "remove" And strmode <> "enabledisable" Then
            'create wlan
            strwlan_tyep = Trim(arr(3))
            ' The profile name is the only text field not trimmed, and update_wlantable also
            ' matches on it untrimmed, so any surrounding spaces must agree between lines.
            strwlan_prof_name = arr(4)
            strwlan_ssid = Trim(arr(5))
            strwlan_id = Trim(arr(6))
            ' Assigning text to a Boolean converts it implicitly, so part 7 must read as True,
            ' False or a number.
            strwlan_status = Trim(arr(7))
            strwlan_rad_pol = Trim(arr(8))
            strwlan_interfacegrp = Trim(arr(9))
            arr(10) = Trim(arr(10))
            strwlan_mcastvlan = CType(arr(10), Boolean)
            arr(11) = Trim(arr(11))
            strwlan_broadcast = CType(arr(11), Boolean)
            strwlan_sec_layer2sec = Trim(arr(12))
            arr(13) = Trim(arr(13))
            strwlan_mac_filt = CType(arr(13), Boolean)
            arr(14) = Trim(arr(14))
            strwlan_wpapol = CType(arr(14), Boolean)
            arr(15) = Trim(arr(15))
            strwlan_wPA2Pol = CType(arr(15), Boolean)
            strwlan_wpa2encrypt = Trim(arr(16))
            strwlan_authkey = Trim(arr(17))
            strwlan_pskformat = Trim(arr(18))
            strwlan_psk = Trim(arr(19))
            strwlan_qosvalue = Trim(arr(20))
            strwlan_wmmpol = Trim(arr(21))
            arr(22) = Trim(arr(22))
            strwlan_apcac = CType(arr(22), Boolean)
            arr(23) = Trim(arr(23))
            strwlan_clientcac = CType(arr(23), Boolean)
            arr(24) = Trim(arr(24))
            strwlan_maxallowclient = CType(arr(24), Integer)
            arr(26) = Trim(arr(26))
            statwlanprofcreate = CType(arr(26), Boolean)

            arr(27) = Trim(arr(27))
            Dim bansCor As Boolean
            bansCor = CType(arr(27), Boolean)


            Dim objcmd As OleDbCommand
            ' Boolean and numeric fields are concatenated into the SQL, while the twelve text
            ' fields are bound in the order their placeholders appear.
            objcmd = New OleDbCommand("insert into tbl_wlans(wlantype,wlanprofname,wlanSSID,wlanid,wlanstatus,radiopolicy,interfacegroup,mcastvlanfeature,broadcastssid,layer2security,macfiltering,wpapolicy,wpa2policy,wpa2encryption,authkeymgmt,pskformat,pskvalue,qosvalue,WMMpolicy,apcac,clientcac,maxallowclient,qid,userstatus,Anscor) values(?,?,?," & strwlan_id & "," & strwlan_status & ",?,?," & strwlan_mcastvlan & "," & strwlan_broadcast & ",?," & strwlan_mac_filt & "," & strwlan_wpapol & "," & strwlan_wPA2Pol & ",?,?,?,?,?,?," & strwlan_apcac & "," & strwlan_clientcac & "," & strwlan_maxallowclient & "," & intQid & "," & statwlanprofcreate & "," & bansCor & ")", con)
            objcmd.Parameters.AddWithValue("?", strwlan_tyep)
            objcmd.Parameters.AddWithValue("?", strwlan_prof_name)
            objcmd.Parameters.AddWithValue("?", strwlan_ssid)
            objcmd.Parameters.AddWithValue("?", strwlan_rad_pol)
            objcmd.Parameters.AddWithValue("?", strwlan_interfacegrp)
            objcmd.Parameters.AddWithValue("?", strwlan_sec_layer2sec)
            objcmd.Parameters.AddWithValue("?", strwlan_wpa2encrypt)
            objcmd.Parameters.AddWithValue("?", strwlan_authkey)
            objcmd.Parameters.AddWithValue("?", strwlan_pskformat)
            objcmd.Parameters.AddWithValue("?", strwlan_psk)
            objcmd.Parameters.AddWithValue("?", strwlan_qosvalue)
            objcmd.Parameters.AddWithValue("?", strwlan_wmmpol)
            objcmd.ExecuteNonQuery()
        ElseIf strmode = "enabledisable" Or strmode = "remove" Then
            '* update existing wlan
            update_wlantable(strnewline)
        End If

    End Sub
    ''' <summary>
    ''' Rewrites an existing tbl_wlans row found by profile name and qid. It parses the full create
    ''' layout, so even a remove or enabledisable line must carry all 28 parts, and each conversion
    ''' below throws on text that does not fit.
    ''' </summary>
    Private Sub update_wlantable(ByVal strnewline As String)
        Dim arr() As String
        Dim strwlan_tyep, strwlan_prof_name, strwlan_ssid As String
        Dim strmode As String
        Dim strwlan_id As Integer
        Dim strwlan_status As Boolean
        Dim strwlan_rad_pol, strwlan_interfacegrp As String
        Dim strwlan_mcastvlan, strwlan_broadcast As Boolean
        Dim strwlan_sec_layer2sec As String
        Dim strwlan_mac_filt, strwlan_wpapol, strwlan_wPA2Pol As Boolean
        Dim strwlan_wpa2encrypt, strwlan_authkey, strwlan_pskformat As String
        Dim strwlan_psk, strwlan_qosvalue, strwlan_wmmpol As String
        Dim strwlan_apcac, strwlan_clientcac As Boolean
        Dim strwlan_maxallowclient As Integer


        strwlan_tyep = ""
        strwlan_prof_name = ""
        Dim statwlanprofcreate As Boolean

        strwlan_rad_pol = ""
        strwlan_wpa2encrypt = "" : strwlan_authkey = "" : strwlan_pskformat = ""
        strwlan_psk = "" : strwlan_qosvalue = "" : strwlan_wmmpol = ""


        arr = Split(strnewline, "#")
        strmode = Trim(arr(2))
        strwlan_tyep = Trim(arr(3))
        strwlan_prof_name = arr(4)
        strwlan_ssid = Trim(arr(5))
        strwlan_id = Trim(arr(6))
        strwlan_status = Trim(arr(7))
        strwlan_rad_pol = Trim(arr(8))
        strwlan_interfacegrp = Trim(arr(9))
        arr(10) = Trim(arr(10))
        strwlan_mcastvlan = CType(arr(10), Boolean)
        arr(11) = Trim(arr(11))
        strwlan_broadcast = CType(arr(11), Boolean)
        strwlan_sec_layer2sec = Trim(arr(12))
        arr(13) = Trim(arr(13))
        strwlan_mac_filt = CType(arr(13), Boolean)
        arr(14) = Trim(arr(14))
        strwlan_wpapol = CType(arr(14), Boolean)
        arr(15) = Trim(arr(15))
        strwlan_wPA2Pol = CType(arr(15), Boolean)
        strwlan_wpa2encrypt = Trim(arr(16))
        strwlan_authkey = Trim(arr(17))
        strwlan_pskformat = Trim(arr(18))
        strwlan_psk = Trim(arr(19))
        strwlan_qosvalue = Trim(arr(20))
        strwlan_wmmpol = Trim(arr(21))
        arr(22) = Trim(arr(22))
        strwlan_apcac = CType(arr(22), Boolean)
        arr(23) = Trim(arr(23))
        strwlan_clientcac = CType(arr(23), Boolean)
        arr(24) = Trim(arr(24))
        strwlan_maxallowclient = CType(arr(24), Integer)
        arr(26) = Trim(arr(26))
        statwlanprofcreate = CType(arr(26), Boolean)

        arr(27) = Trim(arr(27))
        Dim bansCor As Boolean
        bansCor = CType(arr(27), Boolean)

        Dim objcmd As OleDbCommand
        ' Ten text values are bound: the nine SET placeholders in order, then the profile name for
        ' the WHERE clause.
        objcmd = New OleDbCommand("update tbl_wlans set wlanstatus=" & strwlan_status & ",radiopolicy=?,interfacegroup=?,mcastvlanfeature =" & strwlan_mcastvlan & ",broadcastssid=" & strwlan_broadcast & ",layer2security=?,macfiltering=" & strwlan_mac_filt & ",wpapolicy=" & strwlan_wpapol & ",wpa2policy=" & strwlan_wPA2Pol & ",wpa2encryption=?,authkeymgmt=?,pskformat=?,pskvalue=?,qosvalue=?,WMMpolicy=?,apcac=" & strwlan_apcac & ",clientcac=" & strwlan_clientcac & ",maxallowclient=" & strwlan_maxallowclient & ",userstatus=" & statwlanprofcreate & ",Anscor=" & bansCor & " where wlanprofname=? and qid=" & intQid, con)
        objcmd.Parameters.AddWithValue("?", strwlan_rad_pol)
        objcmd.Parameters.AddWithValue("?", strwlan_interfacegrp)
        objcmd.Parameters.AddWithValue("?", strwlan_sec_layer2sec)
        objcmd.Parameters.AddWithValue("?", strwlan_wpa2encrypt)
        objcmd.Parameters.AddWithValue("?", strwlan_authkey)
        objcmd.Parameters.AddWithValue("?", strwlan_pskformat)
        objcmd.Parameters.AddWithValue("?", strwlan_psk)
        objcmd.Parameters.AddWithValue("?", strwlan_qosvalue)
        objcmd.Parameters.AddWithValue("?", strwlan_wmmpol)
        objcmd.Parameters.AddWithValue("?", strwlan_prof_name)
        objcmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Inserts one tbl_controller_interfacedetails row. Parts 3, 4 and 7 to 12 are bound as text to
    ''' int_name, mac_add, ip_add, net_mask, gateway, primarydhcpserver, secdhcpserver and aclname.
    ''' Parts 2 and 6 are converted to Integer for port_num and vlan_identifier.
    ''' </summary>
    Private Sub procto_insertcontrollertable(ByVal strnewline As String)
        Dim arr() As String
        Dim inter_name, macadd As String
        Dim strportnum As Integer
        Dim vlanident As Integer
        Dim ipadd, netmask, gateway, dhcpServ1, dhcpServ2, acl_name As String


        arr = Split(strnewline, "#")
        arr(2) = Trim(arr(2))
        strportnum = arr(2)

        inter_name = Trim(arr(3))
        macadd = Trim(arr(4))
        arr(5) = Trim(arr(5))

        vlanident = CType(arr(6), Integer)
        ipadd = Trim(arr(7))
        netmask = Trim(arr(8))
        gateway = Trim(arr(9))
        dhcpServ1 = Trim(arr(10))
        dhcpServ2 = Trim(arr(11))
        acl_name = Trim(arr(12))


        '* start filling the table
        arr(14) = Trim(arr(14))

        ' Here part 14 is AnsCor and part 15 is userstatus, the reverse of the status-then-AnsCor
        ' order used by the qos, wlan and radius lines.
        Dim bansCor As Boolean
        bansCor = CType(arr(14), Boolean)

        arr(15) = Trim(arr(15))

        Dim stat As Boolean
        stat = CType(arr(15), Boolean)

        Dim objcmd As OleDbCommand
        objcmd = New OleDbCommand("insert into tbl_controller_interfacedetails(int_name,mac_add,port_num,vlan_identifier,ip_add,net_mask,gateway,primarydhcpserver,secdhcpserver,aclname,qid,userstatus,Anscor) values(?,?," & strportnum & "," & vlanident & ",?,?,?,?,?,?," & intQid & "," & stat & "," & bansCor & ")", con)
        objcmd.Parameters.AddWithValue("?", inter_name)
        objcmd.Parameters.AddWithValue("?", macadd)
        objcmd.Parameters.AddWithValue("?", ipadd)
        objcmd.Parameters.AddWithValue("?", netmask)
        objcmd.Parameters.AddWithValue("?", gateway)
        objcmd.Parameters.AddWithValue("?", dhcpServ1)
        objcmd.Parameters.AddWithValue("?", dhcpServ2)
        objcmd.Parameters.AddWithValue("?", acl_name)
        objcmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Inserts one tbl_radiusauthentication row. Parts 4 to 6 are bound as text to server_address,
    ''' sharedsecretformat and sharedscrettext. Parts 3 and 7 to 17, skipping 15, are converted to
    ''' numbers or Booleans and concatenated into the SQL.
    ''' </summary>
    Private Sub procto_insertradiustable(ByVal strnewline As String)
        Dim arr() As String
        Dim ind_val As Integer
        Dim serv_index As Integer
        Dim serv_address, serv_shared_key_hex, serv_shared_secret_txt As String

        serv_shared_key_hex = ""
        serv_shared_secret_txt = ""

        arr = Split(strnewline, "#")
        arr(2) = Trim(arr(2))
        ' Each CType here throws on text that does not convert, which ends the replay with the
        ' working tables only partly filled.
        ind_val = CType(arr(2), Integer)
        arr(3) = Trim(arr(3))
        serv_index = CType(arr(3), Integer)

        serv_address = Trim(arr(4))
        serv_shared_key_hex = Trim(arr(5))
        serv_shared_secret_txt = Trim(arr(6))

        arr(7) = Trim(arr(7))
        Dim keywrapVal As Boolean
        keywrapVal = CType(arr(7), Boolean)

        arr(8) = Trim(arr(8))
        Dim portvalue As Integer
        portvalue = CType(arr(8), Integer)

        arr(9) = Trim(arr(9))
        Dim servstatusVal As Boolean
        servstatusVal = CType(arr(9), Boolean)

        arr(10) = Trim(arr(10))
        Dim supRfcVal As Boolean
        supRfcVal = CType(arr(10), Boolean)

        arr(11) = Trim(arr(11))
        Dim servTimeoutVal As Integer
        servTimeoutVal = CType(arr(11), Integer)

        arr(12) = Trim(arr(12))
        Dim NetwUserVal As Boolean
        NetwUserVal = CType(arr(12), Boolean)

        arr(13) = Trim(arr(13))
        Dim ManagementVal As Boolean

        ManagementVal = CType(arr(13), Boolean)

        arr(14) = Trim(arr(14))
        Dim ipsecval As Boolean
        ipsecval = CType(arr(14), Boolean)

        arr(16) = Trim(arr(16))
        Dim statval As Boolean
        statval = CType(arr(16), Boolean)

        arr(17) = Trim(arr(17))
        Dim ansCor As Boolean
        ansCor = CType(arr(17), Boolean)

        Dim objcmd As OleDbCommand
        ' The three ? placeholders take the address and the two shared-secret fields, bound in
        ' that order.
        objcmd = New OleDbCommand("insert into tbl_radiusauthentication(serv_index,server_address,sharedsecretformat,sharedscrettext, keywrap,portnum,serverstatus,supportrfc,servertimeout,networkuser,Management,ipsec,qid,userstatus,AnsCor) values (" & serv_index & ",?,?,?," & keywrapVal & "," & portvalue & "," & servstatusVal & "," & supRfcVal & "," & servTimeoutVal & "," & NetwUserVal & "," & ManagementVal & "," & ipsecval & "," & intQid & "," & statval & "," & ansCor & ")", con)
        objcmd.Parameters.AddWithValue("?", serv_address)
        objcmd.Parameters.AddWithValue("?", serv_shared_key_hex)
        objcmd.Parameters.AddWithValue("?", serv_shared_secret_txt)
        objcmd.ExecuteNonQuery()
    End Sub

End Class
