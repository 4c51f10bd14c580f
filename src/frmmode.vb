''' <summary>
''' Stand-in for the mode window, which this part of the program does not hold: a plain Form,
''' which frmsavedres creates and activates on Close.
''' </summary>
Public Class frmmode
    Inherits System.Windows.Forms.Form
End Class
