<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmThanks
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblThanks = New System.Windows.Forms.Label()
        Me.butOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblThanks
        '
        Me.lblThanks.Location = New System.Drawing.Point(12, 12)
        Me.lblThanks.Name = "lblThanks"
        Me.lblThanks.Size = New System.Drawing.Size(360, 80)
        Me.lblThanks.TabIndex = 0
        Me.lblThanks.Text = "Did this tool save you some time? Say thanks to its author at https://www.sample-software.example"
        '
        'butOK
        '
        Me.butOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.butOK.Location = New System.Drawing.Point(272, 100)
        Me.butOK.Name = "butOK"
        Me.butOK.Size = New System.Drawing.Size(100, 36)
        Me.butOK.TabIndex = 1
        Me.butOK.Text = "OK"
        Me.butOK.UseVisualStyleBackColor = True
        '
        'frmThanks
        '
        Me.AcceptButton = Me.butOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 148)
        Me.Controls.Add(Me.lblThanks)
        Me.Controls.Add(Me.butOK)
        Me.Font = New System.Drawing.Font("Verdana", 10.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmThanks"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Say Thanks"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblThanks As Label
    Friend WithEvents butOK As Button
End Class
