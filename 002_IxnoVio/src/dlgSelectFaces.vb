Imports interop.ICApiIronCAD

' The face picking dialog (modeless): the faces picked in the scene get a border (SelectionType 0) or a cover (1).
Public Class dlgSelectFaces
    Inherits System.Windows.Forms.Form

    Public Property ICBaseApp As IZBaseApp
    Public Property ICPage As Object
    ''' <summary>
    ''' OK treats 1 as a cover and every other value as a border, while Load retitles only for 0, so
    ''' a value such as 2 shows the cover title but edits borders.
    ''' </summary>
    Public Property SelectionType As Integer

    Friend WithEvents btnOk As New Button
    Friend WithEvents btnCancel As New Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Controls.Add(New Label With {.Text = "Pick the panel faces in the scene, then OK.", .Location = New Point(12, 15), .AutoSize = True})
        btnOk.Text = "OK"
        btnOk.SetBounds(130, 45, 85, 26)
        btnCancel.Text = "Cancel"
        btnCancel.SetBounds(225, 45, 85, 26)
        Me.Controls.AddRange({btnOk, btnCancel})
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
        Me.ClientSize = New Size(325, 85)
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.Text = My.Resources.SN_TAB_COVER
    End Sub

    Private Sub dlgSelectFaces_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If SelectionType = 0 Then Me.Text = My.Resources.SN_TAB_BORDER
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Reads the faces currently picked on the page; with none, the message shows and the
        ' dialog stays open for another pick.
        Dim objFaces As Object = ICPage.SelectedItems(IronCADCOMInterop.EyeSelectedItemsTypes.triFace)
        If objFaces.Count = 0 Then
            MessageBox.Show(My.Resources.SN_NOSELECTION, "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Faces are handled one at a time: each valid face opens its own modal set dialog, and a
        ' bad face only shows a message before the loop moves on.
        For i As Integer = 1 To objFaces.Count
            Dim tmpShape = objFaces.Item(i).Part(True)
            Dim lFaceID As Long = objFaces.Item(i).PersID
            Dim iIndex As Integer = -1
            Dim tmpPanel As Pannello = Nothing
            ' A face on a part that is not a panel leaves iIndex at -1, so it is reported as a bad
            ' selection; tmpPanel is therefore never Nothing in the two branches below.
            If IsShapeAPanel(tmpShape.instanceshape) Then
                tmpPanel = New Pannello(tmpShape.instanceshape, XFormTShapeToIZElement(tmpShape))
                ' As on a drop: cover 0 before cover 1, the last border owning the face
                If SelectionType = 1 Then
                    If tmpPanel(1).BodyFaceID = lFaceID Then iIndex = 1
                    If tmpPanel(0).BodyFaceID = lFaceID Then iIndex = 0
                Else
                    ' The loop stops at Length - 2, so the final entry of Borders is never matched
                    ' here.
                    For j As Integer = 0 To tmpPanel.Borders.Length - 2
                        If tmpPanel.Borders(j).BodyFaceID = lFaceID Then iIndex = j
                    Next
                End If
            End If
            If iIndex < 0 Then
                MessageBox.Show(My.Resources.SN_BADFACESELECTION, "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf SelectionType = 1 Then
                tmpPanel.HilightSelectedCover(iIndex)
                Dim frmUI As New dlgSetCover With {.GARDENIAPanel = tmpPanel, .ICBaseApp = ICBaseApp, .CoverNumber = iIndex}
                frmUI.ShowDialog()
            Else
                ' The highlight marks the picked edge while the set dialog is open, and that
                ' dialog clears it when it closes.
                tmpPanel.HilightSelectedBorder(iIndex)
                Dim frmUI As New dlgSetBorder With {.GARDENIAPanel = tmpPanel, .ICBaseApp = ICBaseApp, .BorderNumber = iIndex}
                frmUI.ShowDialog()
            End If
        Next
        ' Closing runs FormClosed, so the selection filter is reset after OK as well as after
        ' Cancel.
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ' The scene gets its ordinary selection back
    Private Sub dlgSelectFaces_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Runs on every close path, so ICBaseApp and ICPage must both have been set before the
        ' dialog was shown.
        Dim zSceneDoc As IZSceneDoc = ICBaseApp.ActiveDoc
        zSceneDoc.SelectionMgr.SelectionFilterType = eZSelectionType.Z_SEL_ALL
        ResetInteractor(ICPage)
    End Sub

End Class
