<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGenerating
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
        Me.lblGenerating = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblGenerating
        '
        Me.lblGenerating.AutoSize = True
        Me.lblGenerating.Location = New System.Drawing.Point(24, 30)
        Me.lblGenerating.Name = "lblGenerating"
        Me.lblGenerating.Size = New System.Drawing.Size(196, 13)
        Me.lblGenerating.TabIndex = 0
        Me.lblGenerating.Text = "Generating the report, please wait..."
        '
        'frmGenerating
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(250, 73)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblGenerating)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmGenerating"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DRADAZO Tax Report"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblGenerating As System.Windows.Forms.Label

End Class
