<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TracerWindow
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
        Me.lb_tracer = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'lb_tracer
        '
        Me.lb_tracer.FormattingEnabled = True
        Me.lb_tracer.Location = New System.Drawing.Point(1, 1)
        Me.lb_tracer.Name = "lb_tracer"
        Me.lb_tracer.ScrollAlwaysVisible = True
        Me.lb_tracer.Size = New System.Drawing.Size(464, 511)
        Me.lb_tracer.TabIndex = 0
        '
        'TracerWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(469, 516)
        Me.Controls.Add(Me.lb_tracer)
        Me.Name = "TracerWindow"
        Me.Text = "TracerWindow"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lb_tracer As Global.System.Windows.Forms.ListBox
End Class
