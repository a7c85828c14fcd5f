<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmUpdateStatus
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
		Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
		Me.XpLabel1 = New SteepValley.Windows.Forms.XPLabel()
		Me.SuspendLayout()
		'
		'BackgroundWorker1
		'
		Me.BackgroundWorker1.WorkerReportsProgress = True
		'
		'ProgressBar1
		'
		Me.ProgressBar1.Location = New System.Drawing.Point(12, 12)
		Me.ProgressBar1.Name = "ProgressBar1"
		Me.ProgressBar1.Size = New System.Drawing.Size(317, 23)
		Me.ProgressBar1.TabIndex = 1
		'
		'XpLabel1
		'
		Me.XpLabel1.BackColor = System.Drawing.Color.Transparent
		Me.XpLabel1.Location = New System.Drawing.Point(13, 41)
		Me.XpLabel1.Name = "XpLabel1"
		Me.XpLabel1.Size = New System.Drawing.Size(316, 20)
		Me.XpLabel1.TabIndex = 2
		Me.XpLabel1.Text = ""
		'
		'fmUpdateStatus
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(342, 69)
		Me.Controls.Add(Me.XpLabel1)
		Me.Controls.Add(Me.ProgressBar1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "fmUpdateStatus"
		Me.Text = "IxlaBex Software Updater"
		Me.ResumeLayout(False)

	End Sub
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents XpLabel1 As SteepValley.Windows.Forms.XPLabel
End Class
