''' <summary>
''' The grade of the result that frmsavedres opened.
''' </summary>
Public Class frmgrade
    Inherits System.Windows.Forms.Form
End Class
