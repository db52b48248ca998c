Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblOriginal As System.Windows.Forms.Label
    Friend WithEvents lblNew As System.Windows.Forms.Label
    Friend WithEvents radUpper As System.Windows.Forms.RadioButton
    Friend WithEvents radLower As System.Windows.Forms.RadioButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblOriginal = New System.Windows.Forms.Label
        Me.lblNew = New System.Windows.Forms.Label
        Me.radUpper = New System.Windows.Forms.RadioButton
        Me.radLower = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(48, 120)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(136, 120)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Original Value:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "New Value:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOriginal
        '
        Me.lblOriginal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOriginal.Location = New System.Drawing.Point(88, 8)
        Me.lblOriginal.Name = "lblOriginal"
        Me.lblOriginal.Size = New System.Drawing.Size(160, 23)
        Me.lblOriginal.TabIndex = 6
        '
        'lblNew
        '
        Me.lblNew.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNew.Location = New System.Drawing.Point(88, 48)
        Me.lblNew.Name = "lblNew"
        Me.lblNew.Size = New System.Drawing.Size(160, 23)
        Me.lblNew.TabIndex = 7
        '
        'radUpper
        '
        Me.radUpper.Location = New System.Drawing.Point(64, 88)
        Me.radUpper.Name = "radUpper"
        Me.radUpper.Size = New System.Drawing.Size(56, 24)
        Me.radUpper.TabIndex = 8
        Me.radUpper.Text = "Upper"
        '
        'radLower
        '
        Me.radLower.Location = New System.Drawing.Point(144, 88)
        Me.radLower.Name = "radLower"
        Me.radLower.Size = New System.Drawing.Size(72, 24)
        Me.radLower.TabIndex = 9
        Me.radLower.Text = "Lower"
        '
        'MainForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(256, 149)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.radLower, Me.radUpper, Me.lblNew, Me.lblOriginal, Me.Label2, Me.Label1, Me.btnCancel, Me.btnOK})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "MainForm"
        Me.Text = "101 Utilities : Change Case"
        Me.ResumeLayout(False)

    End Sub

End Class
