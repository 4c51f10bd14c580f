Imports System.IO
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh database and results folder beside the program for each test, and the windows that
''' the program opens.
''' </summary>
Public MustInherit Class TestData
    Implements IDisposable

    Protected ReadOnly ResultsFolder As String = Path.Combine(App_path(), "results")
    Private ReadOnly database As String = Path.Combine(App_path(), "SimulationExam.mdb")

    Protected Sub New()
        If con.State = ConnectionState.Open Then con.Close()
        File.Delete(database)
        Execute(File.ReadAllText(Path.Combine(App_path(), "schema.sql")))
        If Directory.Exists(ResultsFolder) Then Directory.Delete(ResultsFolder, True)
        Directory.CreateDirectory(ResultsFolder)
        gblnmuser = False
        gblnResOpen = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Dispose()
        Next
    End Sub

    Protected Sub Execute(ByVal sql As String, ParamArray values() As Object)
        Query(sql, values)
    End Sub

    Protected Function Query(ByVal sql As String, ParamArray values() As Object) As DataTable
        Using cn As New SqliteConnection("Data Source=" & database)
            Dim cmd As New SqliteCommand(sql, cn)
            For Each value As Object In values
                cmd.Parameters.Add(New SqliteParameter With {.Value = value})
            Next
            Dim table As New DataTable
            Call New SqliteDataAdapter(cmd).Fill(table)
            Return table
        End Using
    End Function

    ''' <summary>A table's rows, as "value|value;value|value".</summary>
    Protected Function Dump(ByVal table As String) As String
        Return String.Join(";", Query("SELECT * FROM " & table).Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)))
    End Function

    ''' <summary>A saved result of candidate name/id in table, with its file if lines are given.</summary>
    Protected Sub AddResult(ByVal table As String, ByVal name As String, ByVal id As Integer, ByVal exam As String, ByVal fileName As String, ParamArray lines() As String)
        Execute("INSERT INTO " & table & " (CandidateName,[Index],ExamName,ExDate,ExTime,Score,PassScore,MaxScore,Percentage,Result,FileName) VALUES (?,?,?,?,?,?,?,?,?,?,?)",
                name, id, exam, #12/1/2026#, #12/30/1899 2:05:09 PM#, 42, 35, 50, 84, "Pass", fileName)
        If lines.Length > 0 Then File.WriteAllLines(Path.Combine(ResultsFolder, fileName), lines)
    End Sub

    ''' <summary>The Saved Results window of candidate name/id, shown and loaded.</summary>
    Protected Function ShowSavedResults(ByVal name As String, ByVal id As Integer) As frmsavedres
        gstrcname = name
        gintcid = id
        Dim frm As New frmsavedres
        frm.Show()
        Return frm
    End Function

    ''' <summary>Double-clicks a row of the grid, as the user opens a result.</summary>
    Protected Sub DoubleClickRow(ByVal frm As frmsavedres, ByVal row As Integer)
        frm.dgsavedres.CurrentCell = frm.dgsavedres.Rows(row).Cells(0)
        GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(frm.dgsavedres, {New DataGridViewCellEventArgs(0, row)})
    End Sub

    ''' <summary>
    ''' Runs action, answering each message box that it opens; returns the boxes' texts (Mono's
    ''' message box keeps its text in msgbox_text).
    ''' </summary>
    Protected Function AnswerMessageBoxes(ByVal answer As DialogResult, ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each form As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                                       texts.Add(form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form))
                                       form.DialogResult = answer
                                   Next
                               End Sub
        timer.Start()
        action()
        timer.Dispose()
        Return texts
    End Function
End Class
