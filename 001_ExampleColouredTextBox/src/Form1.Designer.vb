<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtnCreateThreadUnits = New System.Windows.Forms.Button
        Me.btnEnQueue = New System.Windows.Forms.Button
        Me.btnAbort = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'BtnCreateThreadUnits
        '
        Me.BtnCreateThreadUnits.Location = New System.Drawing.Point(22, 19)
        Me.BtnCreateThreadUnits.Name = "BtnCreateThreadUnits"
        Me.BtnCreateThreadUnits.Size = New System.Drawing.Size(133, 22)
        Me.BtnCreateThreadUnits.TabIndex = 0
        Me.BtnCreateThreadUnits.Text = "CreateThreadUnits"
        Me.BtnCreateThreadUnits.UseVisualStyleBackColor = True
        '
        'btnEnQueue
        '
        Me.btnEnQueue.Location = New System.Drawing.Point(22, 47)
        Me.btnEnQueue.Name = "btnEnQueue"
        Me.btnEnQueue.Size = New System.Drawing.Size(133, 23)
        Me.btnEnQueue.TabIndex = 1
        Me.btnEnQueue.Text = "EnQueue Item"
        Me.btnEnQueue.UseVisualStyleBackColor = True
        '
        'btnAbort
        '
        Me.btnAbort.Location = New System.Drawing.Point(22, 89)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Size = New System.Drawing.Size(133, 22)
        Me.btnAbort.TabIndex = 2
        Me.btnAbort.Text = "Clean Abort"
        Me.btnAbort.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(22, 139)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(133, 20)
        Me.TextBox1.TabIndex = 3
        Me.TextBox1.Text = "COLOUR"
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(180, 173)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.btnAbort)
        Me.Controls.Add(Me.btnEnQueue)
        Me.Controls.Add(Me.BtnCreateThreadUnits)
        Me.Name = "Form1"
        Me.Text = "Trivial Example"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnCreateThreadUnits As System.Windows.Forms.Button
    Friend WithEvents btnEnQueue As System.Windows.Forms.Button
    Friend WithEvents btnAbort As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox

End Class
