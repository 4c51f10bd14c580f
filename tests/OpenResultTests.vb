''' <summary>
''' Checks what happens when a saved result is opened by double-clicking its row. The result's file
''' in the results folder is read line by line into the exam's answer tables, then the grade window
''' shows that result and the Saved Results window is gone. Each test seeds the rows that the file's
''' lines update, adds the result with its lines, opens the candidate's list and double-clicks a
''' row, and Dump then reads the tables back. The cases cover both result tables through gblnmuser,
''' keeping answers by question type, and a result with no file.
''' </summary>
Public Class OpenResultTests
    Inherits TestData

    ' The rows that the file's update lines need, as the exam's own data holds them.
    Private Sub AddQuestionRows()
        ' Every answer column starts at zero, False or NULL, so each later assertion shows a value
        ' that the file wrote rather than one seeded here.
        Execute("INSERT INTO Testlet_ScAns VALUES (101,2,1,0)")
        Execute("INSERT INTO Simlet_Ans VALUES (101,1,1,0)")
        Execute("INSERT INTO Simulator_Commands VALUES (101,1,0),(101,2,0)")
        Execute("INSERT INTO DragNDrop VALUES (101,1,0,0)")
        Execute("INSERT INTO DragDropType1 VALUES (101,1,0,0)")
        Execute("INSERT INTO DragNDrop1 VALUES (101,1,NULL)")
        ' Only qid and the profile name are seeded; the file's qos line names the same profile,
        ' and the assertion expects its other columns filled in.
        Execute("INSERT INTO tbl_qosprofile (qid,qos_profname) VALUES (101,'gold')")
        Execute("INSERT INTO tbl_wirelesscontroller_qusans VALUES (101,'')")
    End Sub

    <Theory>
    <InlineData(False, "ResultsBrief")>
    <InlineData(True, "Muser_ResultsBrief")>
    Public Sub OpeningAResultReplaysItsFileAndShowsItsGrade(ByVal muser As Boolean, ByVal table As String)
        AddQuestionRows()
        ' This first result's file holds only a question id; the test opens row 1, which is the
        ' second result.
        AddResult(table, "Asha Rao", 7, "Wireless Basics", "a1.qus", "qid: 900")
        ' The two wlan lines name the same WLAN and profile, and the assertion expects one
        ' tbl_wlans row with the later line's values (gold, 30), not the earlier ones (silver,
        ' 20).
        AddResult(table, "Asha Rao", 7, "Wireless Advanced", "a2.qus",
            "qid: 101", "qtype: S", "unotes: check the WLAN", "ansid: 3", "selansid: 3",
            "testansid: 1#subqid: 2#anssel: 4", "simucmdind: 2", "simletansid: 1#subqid: 1#anssel: 2",
            "dtanssno: 1#anssel: 3#ansrand: 2", "dt1ansSno: 1#anssel: 2#ansrnd: 1", "dt3ansind: 1#anssel: B",
            "sim1field1: on#mixed#lab#6#True#wpa2#False#AP1#secret", "sim1macdet#aa.bb.cc-True-False#end",
            "wlcdet#qos#1#gold#video#udp#x#True#True",
            "wlcdet#wlan#create#WLAN#prof1#lab#5#True#none#grp#False#True#wpa#False#True#True#aes#psk#ascii#key#silver#allowed#False#False#20#x#True#True",
            "wlcdet#wlan#remove#WLAN#prof1#lab#5#False#none#grp#False#True#wpa#False#True#True#aes#psk#ascii#key#gold#allowed#False#False#30#x#False#True",
            "wlcdet#controller#2#mgmt#00:11:22#x#10#192.0.2.2#255.255.255.0#192.0.2.1#192.0.2.3#192.0.2.4#acl1#x#True#False",
            "wlcdet#radius#1#2#192.0.2.5#hex#secret#True#1812#True#False#5#True#False#True#x#True#False",
            "removewlcdet#x#a#b#c")
        ' This is set before the window opens because it picks the table that both the list and
        ' the grade window read.
        gblnmuser = muser

        DoubleClickRow(ShowSavedResults("Asha Rao", 7), 1)

        ' The file's only question, 101, is numbered 1, its answer 3 is numbered 1 under 101, and
        ' its selected answer is kept as 101|3.
        Assert.Equal("1|101", Dump("QuestIds"))
        Assert.Equal("1|3|101", Dump("AnsIds"))
        Assert.Equal("101|3", Dump("AnsSelected"))
        Assert.Equal("101|check the WLAN", Dump("User_Notes"))
        ' The seeded row (101,2,1,0) is matched by subqid 2 and answer id 1, and its answer
        ' becomes 4.
        Assert.Equal("101|2|1|4", Dump("Testlet_ScAns"))
        ' simucmdind: 2 marks only command 2 as typed and leaves command 1 False.
        Assert.Equal("101|1|False;101|2|True", Dump("Simulator_Commands"))
        Assert.Equal("101|1|1|2", Dump("Simlet_Ans"))
        Assert.Equal("101|1|3|2", Dump("DragNDrop"))
        Assert.Equal("101|1|2|1", Dump("DragDropType1"))
        Assert.Equal("101|1|B", Dump("DragNDrop1"))
        Assert.Equal("101|on|mixed|lab|6|True|wpa2|False|AP1|secret|True", Dump("accpoint_wireless"))
        Assert.Equal("101|AP1|aa.bb.cc|True|False|True", Dump("accpoint_macfilter"))
        Assert.Equal("101|gold|video|udp|True|True", Dump("tbl_qosprofile"))
        Assert.Equal("101|WLAN|prof1|lab|5|False|none|grp|False|True|wpa|False|True|True|aes|psk|ascii|key|gold|allowed|False|False|30|False|True", Dump("tbl_wlans"))
        Assert.Equal("101|mgmt|00:11:22|2|10|192.0.2.2|255.255.255.0|192.0.2.1|192.0.2.3|192.0.2.4|acl1|False|True", Dump("tbl_controller_interfacedetails"))
        Assert.Equal("101|2|192.0.2.5|hex|secret|True|1812|True|False|5|True|False|True|True|False", Dump("tbl_radiusauthentication"))
        ' From "removewlcdet#x#a#b#c" the field after the tag is dropped, and the rest is stored
        ' joined as "a#b#c".
        Assert.Equal("101|a#b#c", Dump("tbl_wirelesscontroller_qusans"))

        Dim grade As frmgrade = Application.OpenForms.OfType(Of frmgrade)().Single()
        ' The labels come from the opened result's record; the "h:m:s" format uses a 12-hour clock
        ' with no leading zeros, so 2:05:09 PM shows as 2:5:9.
        Assert.Equal({"Candidate Name: Asha Rao", "Exam Name: Wireless Advanced", "Date: 1 Dec 2026", "Time: 2:5:9",
                      "Score: 42", "Pass Score: 35", "Max Score: 50", "Percentage: 84", "Result: Pass"},
                     {grade.lblcandidate.Text, grade.lblexamname.Text, grade.lbldate.Text, grade.lbltime.Text,
                      grade.lblscore.Text, grade.lblpassscore.Text, grade.lblmaxscore.Text, grade.lblpercentage.Text, grade.lblresult.Text})
        Assert.Equal("a2.qus", savedfile)
        Assert.True(gblnResOpen)
        Assert.Empty(Application.OpenForms.OfType(Of frmsavedres)())
    End Sub

    <Fact>
    Public Sub AnswersAreKeptOnlyForSingleAndMultipleChoiceQuestions()
        ' Questions 1 and 4 are types S and M, question 2 is type D, and question 3 has no type.
        AddResult("ResultsBrief", "Asha Rao", 7, "Mixed", "m.qus",
            "qid: 1", "qtype: S", "ansid: 11", "selansid: 11",
            "qid: 2", "qtype: D", "ansid: 21", "selansid: 21",
            "qid: 3", "ansid: 31",
            "qid: 4", "qtype: M", "ansid: 41", "ansid: 42", "selansid: 42")

        DoubleClickRow(ShowSavedResults("Asha Rao", 7), 0)

        ' Every question is numbered, whatever its type.
        Assert.Equal("1|1;2|2;3|3;4|4", Dump("QuestIds"))
        ' The answer numbers count every ansid line (11 is 1, 21 is 2, 31 is 3, 41 is 4, 42 is 5),
        ' but rows are kept only for questions 1 and 4, so the numbers 2 and 3 are skipped.
        Assert.Equal("1|11|1;4|41|4;5|42|4", Dump("AnsIds"))
        Assert.Equal("1|11;4|42", Dump("AnsSelected"))
    End Sub

    <Fact>
    Public Sub AResultWithoutItsFileClearsEarlierAnswersAndStillOpens()
        AddQuestionRows()
        Execute("INSERT INTO QuestIds VALUES (1,101)")
        Execute("INSERT INTO AnsIds VALUES (1,3,101)")
        Execute("INSERT INTO AnsSelected VALUES (101,3)")
        Execute("INSERT INTO User_Notes VALUES (101,'old')")
        Execute("UPDATE Testlet_ScAns SET AnsSel=4")
        Execute("UPDATE Simulator_Commands SET CmdTyped=1")
        Execute("UPDATE Simlet_Ans SET AnsSel=2")
        Execute("UPDATE DragNDrop SET AnsSel=3")
        Execute("UPDATE DragDropType1 SET AnsSel=2")
        Execute("UPDATE DragNDrop1 SET AnsSel='B'")
        For Each table As String In {"accpoint_wireless", "accpoint_macfilter", "tbl_wlans", "tbl_controller_interfacedetails", "tbl_radiusauthentication"}
            Execute("INSERT INTO " & table & " (qid) VALUES (101)")
        Next
        ' No lines are given, so the result has no file in the results folder.
        AddResult("ResultsBrief", "Asha Rao", 7, "No file", "gone.qus")

        DoubleClickRow(ShowSavedResults("Asha Rao", 7), 0)

        Assert.Equal("", Dump("QuestIds") & Dump("AnsIds") & Dump("AnsSelected") & Dump("User_Notes"))
        ' The rows remain, but their answers go back to zero, False or empty.
        Assert.Equal("101|2|1|0", Dump("Testlet_ScAns"))
        Assert.Equal("101|1|False;101|2|False", Dump("Simulator_Commands"))
        Assert.Equal("101|1|1|0", Dump("Simlet_Ans"))
        Assert.Equal("101|1|0|0", Dump("DragNDrop"))
        Assert.Equal("101|1|0|0", Dump("DragDropType1"))
        Assert.Equal("101|1|", Dump("DragNDrop1"))
        Assert.Equal("", Dump("accpoint_wireless") & Dump("accpoint_macfilter") & Dump("tbl_wlans") & Dump("tbl_controller_interfacedetails") & Dump("tbl_radiusauthentication"))
        ' The grade window still opens, showing the record's exam name.
        Assert.Equal("Exam Name: No file", Application.OpenForms.OfType(Of frmgrade)().Single().lblexamname.Text)
        Assert.True(gblnResOpen)
    End Sub
End Class
