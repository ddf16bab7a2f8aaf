<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgApplyConfigSetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgApplyConfigSetting))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ToggleCover = New System.Windows.Forms.CheckBox()
        Me.ToggleGrainDirection = New System.Windows.Forms.CheckBox()
        Me.ToggleBorders = New System.Windows.Forms.CheckBox()
        Me.TogglePanel = New System.Windows.Forms.CheckBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.ToggleCover)
        Me.GroupBox1.Controls.Add(Me.ToggleGrainDirection)
        Me.GroupBox1.Controls.Add(Me.ToggleBorders)
        Me.GroupBox1.Controls.Add(Me.TogglePanel)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'ToggleCover
        '
        resources.ApplyResources(Me.ToggleCover, "ToggleCover")
        Me.ToggleCover.Name = "ToggleCover"
        Me.ToggleCover.UseVisualStyleBackColor = True
        '
        'ToggleGrainDirection
        '
        resources.ApplyResources(Me.ToggleGrainDirection, "ToggleGrainDirection")
        Me.ToggleGrainDirection.Name = "ToggleGrainDirection"
        Me.ToggleGrainDirection.UseVisualStyleBackColor = True
        '
        'ToggleBorders
        '
        resources.ApplyResources(Me.ToggleBorders, "ToggleBorders")
        Me.ToggleBorders.Name = "ToggleBorders"
        Me.ToggleBorders.UseVisualStyleBackColor = True
        '
        'TogglePanel
        '
        resources.ApplyResources(Me.TogglePanel, "TogglePanel")
        Me.TogglePanel.Name = "TogglePanel"
        Me.TogglePanel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.FlatAppearance.BorderSize = 0
        Me.btnOk.Name = "btnOk"
        Me.btnOk.TabStop = False
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'dlgApplyConfigSetting
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgApplyConfigSetting"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ToggleCover As System.Windows.Forms.CheckBox
    Friend WithEvents ToggleGrainDirection As System.Windows.Forms.CheckBox
    Friend WithEvents ToggleBorders As System.Windows.Forms.CheckBox
    Friend WithEvents TogglePanel As System.Windows.Forms.CheckBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
End Class
