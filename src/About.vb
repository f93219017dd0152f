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
        lbl_about.Text = Application.ProductName & " " & Application.ProductVersion
        Me.Controls.Add(lbl_about)
        Me.Controls.Add(bt_ok)
    End Sub
End Class
