Imports System.IO

Public Class DeleteAndCloseTests
    Inherits TestData

    ''' <summary>
    ''' Adds two results for one candidate, each with its own file, and opens the list; the
    ''' assertions expect row 0 to be the basics exam and row 1 the advanced one.
    ''' </summary>
    Private Function ShowTwoResults() As frmsavedres
        AddResult("ResultsBrief", "Asha Rao", 7, "Wireless Basics", "a1.qus", "qid: 1")
        AddResult("ResultsBrief", "Asha Rao", 7, "Wireless Advanced", "a2.qus", "qid: 2")
        Return ShowSavedResults("Asha Rao", 7)
    End Function

    ''' <summary>
    ''' Sets both the current cell and the row's selection; the third test shows that without this a
    ''' delete asks the user to select a row.
    ''' </summary>
    Private Sub SelectRow(ByVal frm As frmsavedres, ByVal row As Integer)
        frm.dgsavedres.CurrentCell = frm.dgsavedres.Rows(row).Cells(0)
        frm.dgsavedres.Rows(row).Selected = True
    End Sub

    <Fact>
    Public Sub DeletingTheSelectedResultRemovesItsFileRecordAndRow()
        Dim frm As frmsavedres = ShowTwoResults()
        SelectRow(frm, 1)

        ' The Yes answer confirms the one prompt, and the checks below expect only row 1's record,
        ' file and grid row to be removed.
        Dim texts As List(Of String) = AnswerMessageBoxes(DialogResult.Yes, AddressOf frm.butdelete.PerformClick)

        Assert.Equal({"Do you want to delete a row"}, texts)
        Assert.Equal("Wireless Basics", Dump("(SELECT ExamName FROM ResultsBrief)"))
        Assert.True(File.Exists(Path.Combine(ResultsFolder, "a1.qus")))
        Assert.False(File.Exists(Path.Combine(ResultsFolder, "a2.qus")))
        Assert.Equal("Wireless Basics", frm.dgsavedres.Rows.Cast(Of DataGridViewRow)().Single().Cells("ExamName").Value)
    End Sub

    <Fact>
    Public Sub AnsweringNoDeletesNothing()
        Dim frm As frmsavedres = ShowTwoResults()
        SelectRow(frm, 1)

        AnswerMessageBoxes(DialogResult.No, AddressOf frm.butdelete.PerformClick)

        Assert.Equal(2, Query("SELECT * FROM ResultsBrief").Rows.Count)
        Assert.Equal(2, Directory.GetFiles(ResultsFolder).Length)
        Assert.Equal(2, frm.dgsavedres.Rows.Count)
    End Sub

    <Fact>
    Public Sub DeleteSaysWhenThereIsNothingToDelete()
        ' A candidate with no results gets a single message and no confirmation prompt.
        Dim empty As frmsavedres = ShowSavedResults("Nobody", 3)
        Assert.Equal({"No results to delete"}, AnswerMessageBoxes(DialogResult.Yes, AddressOf empty.butdelete.PerformClick))

        ' With rows shown but none selected, the confirmation comes first, then the request to
        ' select a row, and nothing is deleted.
        Dim frm As frmsavedres = ShowTwoResults()
        Assert.Equal({"Do you want to delete a row", "Please select a row to delete"},
                     AnswerMessageBoxes(DialogResult.Yes, AddressOf frm.butdelete.PerformClick))
        Assert.Equal(2, Query("SELECT * FROM ResultsBrief").Rows.Count)
    End Sub

    <Fact>
    Public Sub CloseDisposesTheExamWindowAndClosesSavedResults()
        ' Reading the default instance creates it, so there is an exam window for the Close button
        ' to dispose.
        Dim exam As frmexam = SimulationExam.My.MyProject.Forms.frmexam
        Dim frm As frmsavedres = ShowTwoResults()

        frm.butclose.PerformClick()

        Assert.True(exam.IsDisposed)
        Assert.True(frm.IsDisposed)
        Assert.False(gblncandres)
    End Sub
End Class
