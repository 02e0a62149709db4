Namespace VDesktop
Public Class frmenterkey
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblComputerId As System.Windows.Forms.Label
    Friend WithEvents txtComputerId As TextBoxControls.BorderedTextBox
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents txtKey As TextBoxControls.BorderedTextBox
    Friend WithEvents btnRegister As RoundedButtonControls.RoundedButton

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim foreColor As System.Drawing.Color = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Dim fieldColor As System.Drawing.Color = System.Drawing.Color.FromArgb(CType(CType(53, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.lblComputerId = New System.Windows.Forms.Label
        Me.txtComputerId = New TextBoxControls.BorderedTextBox
        Me.lblKey = New System.Windows.Forms.Label
        Me.txtKey = New TextBoxControls.BorderedTextBox
        Me.btnRegister = New RoundedButtonControls.RoundedButton
        Me.SuspendLayout()
        '
        'lblComputerId
        '
        Me.lblComputerId.AutoSize = True
        Me.lblComputerId.ForeColor = foreColor
        Me.lblComputerId.Location = New System.Drawing.Point(12, 12)
        Me.lblComputerId.Name = "lblComputerId"
        Me.lblComputerId.Text = "Your computer ID (send it with your order):"
        '
        'txtComputerId
        '
        Me.txtComputerId.ReadOnly = True
        Me.txtComputerId.SetFieldBackColor(fieldColor)
        Me.txtComputerId.TextColor = foreColor
        Me.txtComputerId.Location = New System.Drawing.Point(12, 32)
        Me.txtComputerId.Name = "txtComputerId"
        Me.txtComputerId.Size = New System.Drawing.Size(396, 31)
        '
        'lblKey
        '
        Me.lblKey.AutoSize = True
        Me.lblKey.ForeColor = foreColor
        Me.lblKey.Location = New System.Drawing.Point(12, 74)
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Text = "Licence key:"
        '
        'txtKey
        '
        Me.txtKey.Multiline = True
        Me.txtKey.SetFieldBackColor(fieldColor)
        Me.txtKey.TextColor = foreColor
        Me.txtKey.Location = New System.Drawing.Point(12, 94)
        Me.txtKey.Name = "txtKey"
        Me.txtKey.Size = New System.Drawing.Size(396, 80)
        '
        'btnRegister
        '
        Me.btnRegister.Location = New System.Drawing.Point(302, 186)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Text = "Register"
        '
        'frmenterkey
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(420, 230)
        Me.Controls.Add(Me.lblComputerId)
        Me.Controls.Add(Me.txtComputerId)
        Me.Controls.Add(Me.lblKey)
        Me.Controls.Add(Me.txtKey)
        Me.Controls.Add(Me.btnRegister)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmenterkey"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Register"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub OnFormLoad(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The same setting is used to check the key, so the ID shown is the one a key must be
        ' signed for.
        txtComputerId.Text = My.Settings.IDComputer
    End Sub

    ''' <summary>
    ''' Only a key signed for this computer's ID is saved as license.lic and unlocks the full
    ''' version; anything else is refused with a message and changes nothing.
    ''' </summary>
    Private Sub OnRegisterClick(sender As Object, e As EventArgs) Handles btnRegister.Click
        ' Trim drops spaces and line breaks pasted around the key in the multi-line box.
        Dim key As String = txtKey.Text.Trim()
        Dim valid As Boolean
        Try
            valid = LicenseSystem.License.Parse(key, My.Settings.IDComputer).IsValid
        Catch ex As FormatException
            valid = False
        End Try
        If Not valid Then
            AppGlobals.AppState.ShowErrorMessage("This key is not valid for this computer.", Me)
            Return
        End If
        ' Overwrites any earlier license.lic; if the write throws, the flag below is not set.
        IO.File.WriteAllText(Application.StartupPath & "\license.lic", key)
        ' Set only after the key has been saved, for the rest of this session.
        AppGlobals.AppState.tMPv3IUVej = True
        AppGlobals.AppState.ShowInfo("You have activated the full version.", Me)
        Close()
    End Sub
End Class
End Namespace
