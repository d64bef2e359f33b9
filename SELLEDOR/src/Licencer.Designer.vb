<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Licencer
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LicenceText = New System.Windows.Forms.MaskedTextBox()
        Me.ActivateButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(456, 45)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Lisans anahtarınızı girin ve «Etkinleştir» butonuna tıklayın."
        '
        'LicenceText
        '
        Me.LicenceText.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LicenceText.Location = New System.Drawing.Point(12, 65)
        Me.LicenceText.Mask = "&&&&&-&&&&&-&&&&&-&&&&&-&&&&&"
        Me.LicenceText.Name = "LicenceText"
        Me.LicenceText.Size = New System.Drawing.Size(300, 23)
        Me.LicenceText.TabIndex = 1
        '
        'ActivateButton
        '
        Me.ActivateButton.Location = New System.Drawing.Point(330, 60)
        Me.ActivateButton.Name = "ActivateButton"
        Me.ActivateButton.Size = New System.Drawing.Size(138, 32)
        Me.ActivateButton.TabIndex = 2
        Me.ActivateButton.Text = "Etkinleştir"
        '
        'CloseButton
        '
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseButton.Location = New System.Drawing.Point(330, 100)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(138, 32)
        Me.CloseButton.TabIndex = 3
        Me.CloseButton.Text = "Kapat"
        '
        'Licencer
        '
        Me.AcceptButton = Me.ActivateButton
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(480, 145)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LicenceText)
        Me.Controls.Add(Me.ActivateButton)
        Me.Controls.Add(Me.CloseButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Licencer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bir lisansı etkinleştir"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents LicenceText As MaskedTextBox
    Friend WithEvents ActivateButton As Button
    Friend WithEvents CloseButton As Button
End Class
