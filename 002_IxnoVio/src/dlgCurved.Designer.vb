<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class dlgCurved
    Inherits System.Windows.Forms.Form

    Friend WithEvents ComboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents ComboMaterial As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ComboMatTypes As System.Windows.Forms.ComboBox
    Friend WithEvents ComboL As System.Windows.Forms.ComboBox
    Friend WithEvents ComboS As System.Windows.Forms.ComboBox
    Friend WithEvents LblH As System.Windows.Forms.Label
    Friend WithEvents ToggleApplyTexture As System.Windows.Forms.CheckBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Private Sub InitializeComponent()
        Me.ComboCategory = New System.Windows.Forms.ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
        Me.ComboMaterial = New Infragistics.Win.UltraWinEditors.UltraComboEditor With {.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList}
        Me.ComboMatTypes = New System.Windows.Forms.ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
        Me.ComboL = New System.Windows.Forms.ComboBox
        Me.ComboS = New System.Windows.Forms.ComboBox
        Me.LblH = New System.Windows.Forms.Label
        Me.ToggleApplyTexture = New System.Windows.Forms.CheckBox With {.Text = My.Resources.Sn_TEXTURE, .Location = New Point(100, 192), .AutoSize = True}
        Me.btnOk = New System.Windows.Forms.Button With {.Text = "OK", .Location = New Point(100, 226)}
        Me.btnCancel = New System.Windows.Forms.Button With {.Text = "Cancel", .Location = New Point(185, 226)}
        Me.SuspendLayout()
        ' One row a field: its label on the left, the control on the right.
        Dim arrLabels() As String = {My.Resources.SN_CATEGORY, My.Resources.SN_MATERIAL, My.Resources.SN_TYPE, "L", "S", "H"}
        Dim arrControls() As Control = {ComboCategory, ComboMaterial, ComboMatTypes, ComboL, ComboS, LblH}
        For i As Integer = 0 To arrControls.Length - 1
            Me.Controls.Add(New System.Windows.Forms.Label With {.Text = arrLabels(i), .Location = New Point(12, 15 + i * 29), .AutoSize = True})
            arrControls(i).Location = New Point(100, 12 + i * 29)
            arrControls(i).Size = New Size(160, 21)
            Me.Controls.Add(arrControls(i))
        Next
        Me.Controls.AddRange(New Control() {ToggleApplyTexture, btnOk, btnCancel})
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New Size(275, 262)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = My.Resources.SN_CURVED
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
