Imports System.Data.OleDb
''' <summary>
''' Shows the result that frmsavedres opened: its candidate, exam, date and time from the globals
''' that view_muserdet or view_suserdet set, and its grade from the record whose FileName is
''' savedfile.
''' </summary>
Public Class frmgrade
    Private Sub frmgrade_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strtable As String
        If gblnmuser = True Then
            strtable = "Muser_ResultsBrief"
            lblcandidate.Text = "Candidate Name: " & gstrmuser
        Else
            strtable = "ResultsBrief"
            lblcandidate.Text = "Candidate Name: " & gstrsuser
        End If
        lblexamname.Text = "Exam Name: " & gstrExamName
        lbldate.Text = "Date: " & Format(CDate(gstrExamDate), "d MMM yyyy")
        lbltime.Text = "Time: " & Format(CDate(gstrExamTime), "h:m:s")

        Dim sda As New OleDbDataAdapter("SELECT Score,PassScore,MaxScore,Percentage,Result FROM " & strtable & " where FileName = ?", con)
        sda.SelectCommand.Parameters.AddWithValue("?", savedfile)
        Dim captureTable As New DataTable()
        sda.Fill(captureTable)
        lblscore.Text = "Score: " & captureTable.Rows(0).Item("Score")
        lblpassscore.Text = "Pass Score: " & captureTable.Rows(0).Item("PassScore")
        lblmaxscore.Text = "Max Score: " & captureTable.Rows(0).Item("MaxScore")
        lblpercentage.Text = "Percentage: " & captureTable.Rows(0).Item("Percentage")
        lblresult.Text = "Result: " & captureTable.Rows(0).Item("Result")
    End Sub
End Class
