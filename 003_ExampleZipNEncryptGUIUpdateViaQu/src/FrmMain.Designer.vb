<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtFree = New System.Windows.Forms.TextBox()
        Me.btnTrgBrowse = New System.Windows.Forms.Button()
        Me.txtTrgPath = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtEncrypt = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtZip = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.btnZipExampleStop = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.btnZipExampleBegin = New System.Windows.Forms.Button()
        Me.cbIncSubDir = New System.Windows.Forms.CheckBox()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.FB = New System.Windows.Forms.FolderBrowserDialog()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtFree)
        Me.GroupBox1.Controls.Add(Me.btnTrgBrowse)
        Me.GroupBox1.Controls.Add(Me.txtTrgPath)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtEncrypt)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtZip)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.btnBrowse)
        Me.GroupBox1.Controls.Add(Me.ListBox1)
        Me.GroupBox1.Controls.Add(Me.btnZipExampleStop)
        Me.GroupBox1.Controls.Add(Me.ProgressBar1)
        Me.GroupBox1.Controls.Add(Me.ProgressBar2)
        Me.GroupBox1.Controls.Add(Me.txtStatus)
        Me.GroupBox1.Controls.Add(Me.btnZipExampleBegin)
        Me.GroupBox1.Controls.Add(Me.cbIncSubDir)
        Me.GroupBox1.Controls.Add(Me.txtPath)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtPassword)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 178)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(712, 479)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Example ZipNEncrypt"
        '
        'txtFree
        '
        Me.txtFree.Location = New System.Drawing.Point(19, 268)
        Me.txtFree.Multiline = True
        Me.txtFree.Name = "txtFree"
        Me.txtFree.Size = New System.Drawing.Size(666, 40)
        Me.txtFree.TabIndex = 21
        '
        'btnTrgBrowse
        '
        Me.btnTrgBrowse.Location = New System.Drawing.Point(491, 69)
        Me.btnTrgBrowse.Name = "btnTrgBrowse"
        Me.btnTrgBrowse.Size = New System.Drawing.Size(26, 19)
        Me.btnTrgBrowse.TabIndex = 20
        Me.btnTrgBrowse.Text = ".."
        Me.btnTrgBrowse.UseVisualStyleBackColor = True
        '
        'txtTrgPath
        '
        Me.txtTrgPath.Location = New System.Drawing.Point(154, 69)
        Me.txtTrgPath.Name = "txtTrgPath"
        Me.txtTrgPath.Size = New System.Drawing.Size(319, 20)
        Me.txtTrgPath.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 13)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Target Path"
        '
        'txtEncrypt
        '
        Me.txtEncrypt.Location = New System.Drawing.Point(140, 217)
        Me.txtEncrypt.Name = "txtEncrypt"
        Me.txtEncrypt.ReadOnly = True
        Me.txtEncrypt.Size = New System.Drawing.Size(545, 20)
        Me.txtEncrypt.TabIndex = 17
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 220)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Currently Encrypting File"
        '
        'txtZip
        '
        Me.txtZip.Location = New System.Drawing.Point(140, 170)
        Me.txtZip.Name = "txtZip"
        Me.txtZip.ReadOnly = True
        Me.txtZip.Size = New System.Drawing.Size(545, 20)
        Me.txtZip.TabIndex = 15
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 170)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(105, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Currently Zipping file "
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(491, 43)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(26, 19)
        Me.btnBrowse.TabIndex = 13
        Me.btnBrowse.Text = ".."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.HorizontalScrollbar = True
        Me.ListBox1.Location = New System.Drawing.Point(20, 314)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(665, 147)
        Me.ListBox1.TabIndex = 12
        '
        'btnZipExampleStop
        '
        Me.btnZipExampleStop.Location = New System.Drawing.Point(133, 118)
        Me.btnZipExampleStop.Name = "btnZipExampleStop"
        Me.btnZipExampleStop.Size = New System.Drawing.Size(113, 23)
        Me.btnZipExampleStop.TabIndex = 11
        Me.btnZipExampleStop.Text = "Stop All ThreadUnits"
        Me.btnZipExampleStop.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(15, 196)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(671, 10)
        Me.ProgressBar1.TabIndex = 10
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(17, 243)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(668, 10)
        Me.ProgressBar2.TabIndex = 9
        '
        'txtStatus
        '
        Me.txtStatus.Location = New System.Drawing.Point(15, 147)
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ReadOnly = True
        Me.txtStatus.Size = New System.Drawing.Size(670, 20)
        Me.txtStatus.TabIndex = 7
        '
        'btnZipExampleBegin
        '
        Me.btnZipExampleBegin.Location = New System.Drawing.Point(15, 118)
        Me.btnZipExampleBegin.Name = "btnZipExampleBegin"
        Me.btnZipExampleBegin.Size = New System.Drawing.Size(89, 23)
        Me.btnZipExampleBegin.TabIndex = 6
        Me.btnZipExampleBegin.Text = "Start Process"
        Me.btnZipExampleBegin.UseVisualStyleBackColor = True
        '
        'cbIncSubDir
        '
        Me.cbIncSubDir.AutoSize = True
        Me.cbIncSubDir.Location = New System.Drawing.Point(156, 95)
        Me.cbIncSubDir.Name = "cbIncSubDir"
        Me.cbIncSubDir.Size = New System.Drawing.Size(136, 17)
        Me.cbIncSubDir.TabIndex = 5
        Me.cbIncSubDir.Text = "Include Sub Directories"
        Me.cbIncSubDir.UseVisualStyleBackColor = True
        '
        'txtPath
        '
        Me.txtPath.Location = New System.Drawing.Point(154, 43)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(319, 20)
        Me.txtPath.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Source path"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Encryption Phrase"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(154, 18)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(319, 20)
        Me.txtPassword.TabIndex = 0
        Me.txtPassword.Text = "its all about encryption stupid"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(12, 12)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(712, 160)
        Me.TextBox1.TabIndex = 6
        Me.TextBox1.Text = resources.GetString("TextBox1.Text")
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(777, 664)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "FrmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zip And Encrypt. GUI Updated via Queues"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtFree As System.Windows.Forms.TextBox
    Friend WithEvents btnTrgBrowse As System.Windows.Forms.Button
    Friend WithEvents txtTrgPath As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtEncrypt As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtZip As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents btnZipExampleStop As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents btnZipExampleBegin As System.Windows.Forms.Button
    Friend WithEvents cbIncSubDir As System.Windows.Forms.CheckBox
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents FB As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox

End Class
