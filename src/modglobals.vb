Imports System.Data.OleDb
''' <summary>
''' The program's shared state: the database connection, the current candidate and the result
''' that frmsavedres opens for frmgrade.
''' </summary>
Module modglobals
    Public con As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & App_path() & "\SimulationExam.mdb")

    ' The current candidate's name and id, and whether the results are multi-user ones
    ' (Muser_ResultsBrief) or single-user ones (ResultsBrief).
    Public gstrcname As String
    Public gintcid As Integer
    Public gblnmuser As Boolean

    ' Set while the Saved Results window is open.
    Public gblncandres As Boolean

    ' The opened result: its file in results\, its candidate, exam, date and time.
    Public savedfile As String
    Public gstrmuser, gstrsuser As String
    Public gstrExamName, gstrExamDate, gstrExamTime As String
    Public gblnResOpen As Boolean

    ''' <summary>The program's folder, without a closing separator.</summary>
    Public Function App_path() As String
        Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)
    End Function
End Module
