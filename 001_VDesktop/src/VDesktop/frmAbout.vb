Namespace VDesktop
''' <summary>
''' The About window: product name, version and copyright of this program's assembly.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblProduct As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblProduct = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblProduct
        '
        Me.lblProduct.AutoSize = True
        Me.lblProduct.Font = New System.Drawing.Font(CustomFont.Font, 14.0!)
        Me.lblProduct.ForeColor = System.Drawing.Color.BlanchedAlmond
        Me.lblProduct.Location = New System.Drawing.Point(20, 20)
        Me.lblProduct.Name = "lblProduct"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.ForeColor = System.Drawing.Color.White
        Me.lblVersion.Location = New System.Drawing.Point(20, 60)
        Me.lblVersion.Name = "lblVersion"
        '
        'lblCopyright
        '
        Me.lblCopyright.AutoSize = True
        Me.lblCopyright.ForeColor = System.Drawing.Color.White
        Me.lblCopyright.Location = New System.Drawing.Point(20, 85)
        Me.lblCopyright.Name = "lblCopyright"
        '
        'btnClose
        '
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(220, 125)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 28)
        Me.btnClose.Text = "OK"
        '
        'frmAbout
        '
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(320, 170)
        Me.Controls.Add(Me.lblProduct)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmAbout"
        Me.ShowInTaskbar = False
        Me.Text = "About"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub ShowAssemblyInfo(sender As Object, e As EventArgs) Handles MyBase.Load
        ' My.Application.Info reads the assembly's attributes, so these texts follow the
        ' assembly's metadata, not anything set on this form.
        lblProduct.Text = My.Application.Info.ProductName
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString()
        lblCopyright.Text = My.Application.Info.Copyright
    End Sub

    ''' <summary>
    ''' Esc lands here too, because the form's CancelButton is this button.
    ''' </summary>
    Private Sub CloseAbout(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
End Namespace
