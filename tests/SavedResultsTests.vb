''' <summary>
''' Checks that the Saved Results window lists only the results whose name and id match the current
''' candidate, taken from the table that gblnmuser selects. Each case adds one matching row and
''' three that differ in name, id or table. It expects one grid row, the date and time formats, the
''' column headers, and gblncandres set.
''' </summary>
Public Class SavedResultsTests
    Inherits TestData

    <Theory>
    <InlineData(False, "ResultsBrief", "Muser_ResultsBrief")>
    <InlineData(True, "Muser_ResultsBrief", "ResultsBrief")>
    Public Sub ListsOnlyTheCandidatesResultsOfItsMode(ByVal muser As Boolean, ByVal table As String, ByVal otherTable As String)
        AddResult(table, "Asha Rao", 7, "Wireless Basics", "a1.qus")
        AddResult(table, "Ben Ode", 7, "Other name", "b.qus")
        AddResult(table, "Asha Rao", 8, "Other id", "c.qus")
        AddResult(otherTable, "Asha Rao", 7, "Other mode", "d.qus")
        gblnmuser = muser

        Dim grid As DataGridView = ShowSavedResults("Asha Rao", 7).dgsavedres

        Assert.Equal(1, grid.Rows.Count)
        Assert.Equal("Wireless Basics", grid.Rows(0).Cells("ExamName").Value)
        Assert.Equal("1 Dec 2026", grid.Rows(0).Cells("ExDate").FormattedValue)
        Assert.Equal("2:5:9", grid.Rows(0).Cells("ExTime").FormattedValue)
        Assert.Equal({"Candidate Name", "Exam Name", "Date", "Time", "Score", "Percentage", "Result"},
                     grid.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.HeaderText).ToArray())
        Assert.True(gblncandres)
    End Sub
End Class
