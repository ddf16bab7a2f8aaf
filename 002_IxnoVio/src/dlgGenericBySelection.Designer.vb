<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgGenericBySelection
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboMatCategory As System.Windows.Forms.ComboBox
    Friend WithEvents ComboMaterial As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ComboMatTypes As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents toggleApplyTexture As System.Windows.Forms.CheckBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgGenericBySelection))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboMatCategory = New System.Windows.Forms.ComboBox()
        Me.ComboMaterial = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ComboMatTypes = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.toggleApplyTexture = New System.Windows.Forms.CheckBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        resources.ApplyResources(Me.Label1, "Label1")
        resources.ApplyResources(Me.Label2, "Label2")
        resources.ApplyResources(Me.Label3, "Label3")
        resources.ApplyResources(Me.ComboMatCategory, "ComboMatCategory")
        Me.ComboMatCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMatCategory.Sorted = True
        resources.ApplyResources(Me.ComboMaterial, "ComboMaterial")
        Me.ComboMaterial.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        resources.ApplyResources(Me.ComboMatTypes, "ComboMatTypes")
        Me.ComboMatTypes.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        resources.ApplyResources(Me.toggleApplyTexture, "toggleApplyTexture")
        resources.ApplyResources(Me.btnOk, "btnOk")
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.Label2, Me.Label3, Me.ComboMatCategory, Me.ComboMaterial, Me.ComboMatTypes, Me.toggleApplyTexture, Me.btnOk, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgGenericBySelection"
        Me.ResumeLayout(False)
    End Sub

End Class
