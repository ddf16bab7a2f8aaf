<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgMaterialSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgMaterialSettings))
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TogglePrice = New System.Windows.Forms.CheckBox()
        Me.ToggleUOM = New System.Windows.Forms.CheckBox()
        Me.ToggleGrainDirection = New System.Windows.Forms.CheckBox()
        Me.ToggleDiscard = New System.Windows.Forms.CheckBox()
        Me.ToggleOverDim = New System.Windows.Forms.CheckBox()
        Me.ToggleBOM = New System.Windows.Forms.CheckBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.TabType = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.ToggleShowDialog = New System.Windows.Forms.CheckBox()
        Me.UltraTabPageControl1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.TabType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabType.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.GroupBox1)
        resources.ApplyResources(Me.UltraTabPageControl1, "UltraTabPageControl1")
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TogglePrice)
        Me.GroupBox1.Controls.Add(Me.ToggleUOM)
        Me.GroupBox1.Controls.Add(Me.ToggleGrainDirection)
        Me.GroupBox1.Controls.Add(Me.ToggleDiscard)
        Me.GroupBox1.Controls.Add(Me.ToggleOverDim)
        Me.GroupBox1.Controls.Add(Me.ToggleBOM)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'TogglePrice
        '
        resources.ApplyResources(Me.TogglePrice, "TogglePrice")
        Me.TogglePrice.Name = "TogglePrice"
        Me.TogglePrice.UseVisualStyleBackColor = True
        '
        'ToggleUOM
        '
        resources.ApplyResources(Me.ToggleUOM, "ToggleUOM")
        Me.ToggleUOM.Name = "ToggleUOM"
        Me.ToggleUOM.UseVisualStyleBackColor = True
        '
        'ToggleGrainDirection
        '
        resources.ApplyResources(Me.ToggleGrainDirection, "ToggleGrainDirection")
        Me.ToggleGrainDirection.Name = "ToggleGrainDirection"
        Me.ToggleGrainDirection.UseVisualStyleBackColor = True
        '
        'ToggleDiscard
        '
        resources.ApplyResources(Me.ToggleDiscard, "ToggleDiscard")
        Me.ToggleDiscard.Name = "ToggleDiscard"
        Me.ToggleDiscard.UseVisualStyleBackColor = True
        '
        'ToggleOverDim
        '
        resources.ApplyResources(Me.ToggleOverDim, "ToggleOverDim")
        Me.ToggleOverDim.Name = "ToggleOverDim"
        Me.ToggleOverDim.UseVisualStyleBackColor = True
        '
        'ToggleBOM
        '
        resources.ApplyResources(Me.ToggleBOM, "ToggleBOM")
        Me.ToggleBOM.Name = "ToggleBOM"
        Me.ToggleBOM.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.FlatAppearance.BorderSize = 0
        Me.btnOk.Name = "btnOk"
        Me.btnOk.TabStop = False
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'TabType
        '
        Me.TabType.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.TabType.Controls.Add(Me.UltraTabPageControl1)
        resources.ApplyResources(Me.TabType, "TabType")
        Me.TabType.Name = "TabType"
        Me.TabType.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Appearance2.ThemedElementAlpha = CType(3, Infragistics.Win.Alpha)
        UltraTab1.ClientAreaAppearance = Appearance2
        UltraTab1.TabPage = Me.UltraTabPageControl1
        resources.ApplyResources(UltraTab1, "UltraTab1")
        UltraTab1.ForceApplyResources = ""
        Me.TabType.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1})
        Me.TabType.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'UltraTabSharedControlsPage1
        '
        resources.ApplyResources(Me.UltraTabSharedControlsPage1, "UltraTabSharedControlsPage1")
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        '
        'ToggleShowDialog
        '
        resources.ApplyResources(Me.ToggleShowDialog, "ToggleShowDialog")
        Me.ToggleShowDialog.Name = "ToggleShowDialog"
        Me.ToggleShowDialog.UseVisualStyleBackColor = True
        '
        'dlgMaterialSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.TabType)
        Me.Controls.Add(Me.ToggleShowDialog)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgMaterialSettings"
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.TabType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabType.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents TabType As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TogglePrice As System.Windows.Forms.CheckBox
    Friend WithEvents ToggleUOM As System.Windows.Forms.CheckBox
    Friend WithEvents ToggleGrainDirection As System.Windows.Forms.CheckBox
    Friend WithEvents ToggleDiscard As System.Windows.Forms.CheckBox
    Friend WithEvents ToggleOverDim As System.Windows.Forms.CheckBox
    Friend WithEvents ToggleBOM As System.Windows.Forms.CheckBox
    Friend WithEvents ToggleShowDialog As System.Windows.Forms.CheckBox
End Class
