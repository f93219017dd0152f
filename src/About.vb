''' <summary>
''' Shows the program's name and version; OK closes it.
''' </summary>
Public Class About
    Inherits System.Windows.Forms.Form

    Friend WithEvents lbl_about As New Label With {.AutoSize = True, .Location = New Point(12, 12)}
    Friend WithEvents bt_ok As New Button With {.Text = "OK", .Location = New Point(100, 60), .DialogResult = DialogResult.OK}

    Public Sub New()
        Me.Text = "About"
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(280, 95)
        Me.AcceptButton = bt_ok
        ' The program's own file, not the process's entry assembly, which differs when a host loads it.
        Dim program As Diagnostics.FileVersionInfo = Diagnostics.FileVersionInfo.GetVersionInfo(GetType(About).Assembly.Location)
        lbl_about.Text = program.ProductName & " " & program.ProductVersion
        Me.Controls.Add(lbl_about)
        Me.Controls.Add(bt_ok)
    End Sub
End Class
