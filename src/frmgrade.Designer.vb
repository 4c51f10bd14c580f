<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmgrade
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblcandidate = New System.Windows.Forms.Label()
        Me.lblexamname = New System.Windows.Forms.Label()
        Me.lbldate = New System.Windows.Forms.Label()
        Me.lbltime = New System.Windows.Forms.Label()
        Me.lblscore = New System.Windows.Forms.Label()
        Me.lblpassscore = New System.Windows.Forms.Label()
        Me.lblmaxscore = New System.Windows.Forms.Label()
        Me.lblpercentage = New System.Windows.Forms.Label()
        Me.lblresult = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblcandidate
        '
        Me.lblcandidate.AutoSize = True
        Me.lblcandidate.Location = New System.Drawing.Point(24, 23)
        Me.lblcandidate.Name = "lblcandidate"
        Me.lblcandidate.TabIndex = 0
        '
        'lblexamname
        '
        Me.lblexamname.AutoSize = True
        Me.lblexamname.Location = New System.Drawing.Point(24, 51)
        Me.lblexamname.Name = "lblexamname"
        Me.lblexamname.TabIndex = 1
        '
        'lbldate
        '
        Me.lbldate.AutoSize = True
        Me.lbldate.Location = New System.Drawing.Point(24, 79)
        Me.lbldate.Name = "lbldate"
        Me.lbldate.TabIndex = 2
        '
        'lbltime
        '
        Me.lbltime.AutoSize = True
        Me.lbltime.Location = New System.Drawing.Point(24, 107)
        Me.lbltime.Name = "lbltime"
        Me.lbltime.TabIndex = 3
        '
        'lblscore
        '
        Me.lblscore.AutoSize = True
        Me.lblscore.Location = New System.Drawing.Point(24, 135)
        Me.lblscore.Name = "lblscore"
        Me.lblscore.TabIndex = 4
        '
        'lblpassscore
        '
        Me.lblpassscore.AutoSize = True
        Me.lblpassscore.Location = New System.Drawing.Point(24, 163)
        Me.lblpassscore.Name = "lblpassscore"
        Me.lblpassscore.TabIndex = 5
        '
        'lblmaxscore
        '
        Me.lblmaxscore.AutoSize = True
        Me.lblmaxscore.Location = New System.Drawing.Point(24, 191)
        Me.lblmaxscore.Name = "lblmaxscore"
        Me.lblmaxscore.TabIndex = 6
        '
        'lblpercentage
        '
        Me.lblpercentage.AutoSize = True
        Me.lblpercentage.Location = New System.Drawing.Point(24, 219)
        Me.lblpercentage.Name = "lblpercentage"
        Me.lblpercentage.TabIndex = 7
        '
        'lblresult
        '
        Me.lblresult.AutoSize = True
        Me.lblresult.Location = New System.Drawing.Point(24, 247)
        Me.lblresult.Name = "lblresult"
        Me.lblresult.TabIndex = 8
        '
        'frmgrade
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(420, 285)
        Me.Controls.Add(Me.lblresult)
        Me.Controls.Add(Me.lblpercentage)
        Me.Controls.Add(Me.lblmaxscore)
        Me.Controls.Add(Me.lblpassscore)
        Me.Controls.Add(Me.lblscore)
        Me.Controls.Add(Me.lbltime)
        Me.Controls.Add(Me.lbldate)
        Me.Controls.Add(Me.lblexamname)
        Me.Controls.Add(Me.lblcandidate)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmgrade"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Grade"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblcandidate As System.Windows.Forms.Label
    Friend WithEvents lblexamname As System.Windows.Forms.Label
    Friend WithEvents lbldate As System.Windows.Forms.Label
    Friend WithEvents lbltime As System.Windows.Forms.Label
    Friend WithEvents lblscore As System.Windows.Forms.Label
    Friend WithEvents lblpassscore As System.Windows.Forms.Label
    Friend WithEvents lblmaxscore As System.Windows.Forms.Label
    Friend WithEvents lblpercentage As System.Windows.Forms.Label
    Friend WithEvents lblresult As System.Windows.Forms.Label
End Class
