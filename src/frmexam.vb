''' <summary>
''' Stand-in for the exam window, which this part of the program does not hold: a plain Form,
''' whose default instance frmsavedres disposes on Close.
''' </summary>
Public Class frmexam
    Inherits System.Windows.Forms.Form
End Class
