' Handles two drag-and-drop actions on an IronCAD page: one sets a panel border and the other sets
' a panel cover. Each public handler first verifies a licence file in the application folder. Only
' on success does it pass the same drop hook to its Friend worker. The worker resolves the base
' application object, maps the hit face or edge to a border or cover index on a newly built
' Pannello, highlights it and opens the matching modal dialog. Any other hit clears the selection,
' limits it to faces and opens a modeless face picking dialog.
Option Strict Off
Option Explicit On

Imports interop.ICApiGARDENIAPanel
Imports interop.ICApiIronCAD
Imports System.Runtime.InteropServices
Imports AddSelection
Imports ShowMouseData
Imports JalsarioMain

Partial Public Class Pannello
    'interface to test shapes and dragdropobjects1

    'Event that's triggered from a drop onto a Page
    Public Sub OnDragDropApplyBorder(ByVal pDragDropHook As Object)
        'set variables in dragdrop objects
        m_objPage = pDragDropHook.Page
        Dim iVersione As Integer = 10
        ' Stays False when the licence file is missing, so the drop then does nothing and shows no
        ' message.
        Dim HasLicense As Boolean

        If My.Computer.FileSystem.FileExists(GetAppFolder() + "\JalsarioEng.lic") = True Then
            Dim licensing As New JalsarioLic()
            Dim RetLicCode As Long = 0
            Dim DateTChk As Long = 0
            licensing.SilentMode = False
            RetLicCode = licensing.verifyGARDENIALicense(GetAppFolder() + "\JalsarioEng.lic", "", DateTChk)
            ' The licence is accepted only when the returned code minus DateTChk equals this fixed
            ' value. Any other pair is rejected; for example, 0 and 0 gives a difference of 0.
            If RetLicCode - DateTChk <> 90929500L Then HasLicense = False : Else : HasLicense = True
            licensing = Nothing

            If Not HasLicense Then MessageBox.Show("LicenseFile is not valid !" + vbCrLf + "Please contact the Technical Support", "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        ' The worker runs only after a positive verification; a rejected licence stops here after
        ' its error box.
        If HasLicense Then ApplyBorderOnHit(pDragDropHook)
    End Sub

    ' After the licence check: the border dialog for the face or edge hit, else the face picking dialog
    Friend Sub ApplyBorderOnHit(ByVal pDragDropHook As Object)
            ' Set again so that m_objPage is valid even when the worker is called directly,
            ' without the licence handler.
            m_objPage = pDragDropHook.Page
            Dim App
            App = pDragDropHook.application

            'Try ZIronCADApp
            Dim mApp As interop.ICApiIronCAD.IZBaseApp = Nothing

            ' App is late-bound. Each property is tried in turn and errors are swallowed, so the
            ' first available application wins and mApp stays Nothing if neither is available.
            Try
                mApp = App.ZIronCADApp
            Catch objE As Exception

            End Try

            Try
                If mApp Is Nothing Then
                    mApp = App.ZInovateApp
                End If
            Catch objE As Exception

            End Try

            ' Only face and edge hits try to resolve a border; every other hit type falls through
            ' to the face picking dialog.
            If (pDragDropHook.HitElementType = IronCADCOMInterop.EyeHitElementTypes.triElementHitTypeFace) Or (pDragDropHook.HitElementType = IronCADCOMInterop.EyeHitElementTypes.triElementHitTypeEdge) Then
                Dim tmpShape = pDragDropHook.HitElement.Part(True)
                ' Persistent ID of the hit face or edge. A face ID is compared directly with
                ' BodyFaceID, while an edge ID is first turned into its adjacent faces.
                Dim dwPID As Long = pDragDropHook.HitElement.PersID

                ' A hit on a shape that is not a panel gets the bad selection message instead of a
                ' dialog.
                If IsShapeAPanel(tmpShape.instanceshape) Then
                    'load into variable if correct
                    Dim tmpzElem As interop.ICApiIronCAD.IZElement = XFormTShapeToIZElement(tmpShape)
                    ' The dialog works on this new Pannello built from the hit shape, not on Me.
                    Dim tmpPanel As Pannello = New Pannello(tmpShape.instanceshape, tmpzElem)
                    Dim iBorder As Integer = -1

                    If (pDragDropHook.HitElementType = IronCADCOMInterop.EyeHitElementTypes.triElementHitTypeFace) Then
                        ' Scans indices 0 through Length-2, so with 6 borders it checks 0 to 4.
                        ' Later matches overwrite earlier ones, so the highest matching index
                        ' wins, and an empty array skips the loop.
                        For i As Integer = 0 To tmpPanel.Borders.Length - 2
                            If tmpPanel.Borders(i).BodyFaceID = dwPID Then
                                iBorder = i
                            End If
                        Next
                    Else
                        If (pDragDropHook.HitElementType = IronCADCOMInterop.EyeHitElementTypes.triElementHitTypeEdge) Then
                            ' These assignments obtain the part, body and body-edge interfaces
                            ' from the same COM object under Option Strict Off.
                            Dim zPart As interop.ICApiIronCAD.IZPart = tmpzElem
                            Dim lBod As interop.ICApiIronCAD.IZBody
                            lBod = zPart.GetBody(True)
                            Dim zBodyEdge As interop.ICApiIronCAD.IZBodyEdge = lBod
                            Dim edgeFaceIDS As Object = Nothing
                            ' Fills edgeFaceIDS with the IDs of the faces meeting at the hit edge;
                            ' only its first two entries are read below.
                            zBodyEdge.GetEdgeFaceIds(CInt(dwPID), edgeFaceIDS)
                            If Not edgeFaceIDS Is Nothing Then
                                For i As Integer = 0 To tmpPanel.Borders.Length - 2
                                    ' A border matches when its face is either of the two faces on
                                    ' the edge, so an edge hit selects the border it bounds.
                                    If (tmpPanel.Borders(i).BodyFaceID = edgeFaceIDS(0)) Or (tmpPanel.Borders(i).BodyFaceID = edgeFaceIDS(1)) Then
                                        iBorder = i
                                    End If
                                Next
                            End If

                        End If
                    End If

                    ' -1 means no border face matched the hit, which is reported as a bad
                    ' selection.
                    If iBorder >= 0 Then
                        ' Highlighting happens before the dialog opens, so the user sees which
                        ' border the dialog will edit.
                        tmpPanel.HilightSelectedBorder(iBorder)
                        'load form
                        Dim uWindow As Win32HWNDWrapper
                        Dim frmUI As dlgSetBorder = New dlgSetBorder()
                        ' The application's window handle is wrapped as the dialog owner, so the
                        ' dialog stays on top of the host window.
                        Dim iResult As Integer = App.hwnd
                        uWindow = New Win32HWNDWrapper(iResult)
                        frmUI.GARDENIAPanel = tmpPanel
                        frmUI.ICBaseApp = mApp
                        frmUI.BorderNumber = iBorder
                        ' ShowDialog blocks until the user closes the border dialog.
                        frmUI.ShowDialog(uWindow)
                    Else
                        MessageBox.Show(My.Resources.SN_BADFACESELECTION, "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Else
                    MessageBox.Show(My.Resources.SN_BADFACESELECTION, "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                ' Reached for hits that are neither faces nor edges; here the user picks a face
                ' interactively instead.
                Dim zSceneDoc As interop.ICApiIronCAD.IZSceneDoc = mApp.ActiveDoc
                Dim zSelMgr As interop.ICApiIronCAD.IZSelectionMgr = zSceneDoc.SelectionMgr
                zSelMgr.RemoveAllFromSelection()
                ' The existing selection is cleared and later picks are limited to faces, so the
                ' dialog starts from an empty face selection.
                zSelMgr.SelectionFilterType = eZSelectionType.Z_SEL_FACE
                'dialog to choose one face
                Dim uWindow As Win32HWNDWrapper
                Dim frmUI As dlgSelectFaces = New dlgSelectFaces()
                Dim iResult As Integer = App.hwnd
                uWindow = New Win32HWNDWrapper(iResult)
                frmUI.ICPage = m_objPage
                frmUI.ICBaseApp = mApp
                ' SelectionType 0 tells the picking dialog that the chosen face is for a border.
                frmUI.SelectionType = 0
                ' Show is modeless, so this method returns at once and the dialog continues with
                ' the page and application handed to it.
                frmUI.Show(uWindow)
            End If
    End Sub


    'Event that's triggered from a drop onto a Page
    Public Sub OnDragDropApplyCover(ByVal pDragDropHook As Object)
        m_objPage = pDragDropHook.Page
        Dim iVersione As Integer = 10
        Dim HasLicense As Boolean
        If My.Computer.FileSystem.FileExists(GetAppFolder() + "\JalsarioEng.lic") = True Then
            Dim licensing As New JalsarioLic()
            Dim RetLicCode As Long = 0
            Dim DateTChk As Long = 0
            licensing.SilentMode = False
            RetLicCode = licensing.verifyGARDENIALicense(GetAppFolder() + "\JalsarioEng.lic", "", DateTChk)
            If RetLicCode - DateTChk <> 90929500L Then HasLicense = False : Else : HasLicense = True
            licensing = Nothing

            If Not HasLicense Then MessageBox.Show("LicenseFile is not valid !" + vbCrLf + "Please contact the Technical Support", "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        ' Same licence gate as the border handler, leading to the cover worker.
        If HasLicense Then ApplyCoverOnHit(pDragDropHook)
    End Sub

    ' After the licence check: the cover dialog for the face or edge hit, else the face picking dialog
    Friend Sub ApplyCoverOnHit(ByVal pDragDropHook As Object)
            m_objPage = pDragDropHook.Page
            Dim App
            App = pDragDropHook.application

            'Try ZIronCADApp
            Dim mApp As interop.ICApiIronCAD.IZBaseApp = Nothing

            Try
                mApp = App.ZIronCADApp
            Catch objE As Exception

            End Try

            Try
                If mApp Is Nothing Then
                    mApp = App.ZInovateApp
                End If
            Catch objE As Exception

            End Try

            If (pDragDropHook.HitElementType = IronCADCOMInterop.EyeHitElementTypes.triElementHitTypeFace) Or (pDragDropHook.HitElementType = IronCADCOMInterop.EyeHitElementTypes.triElementHitTypeEdge) Then
                Dim tmpShape = pDragDropHook.HitElement.Part(True)
                Dim dwPID As Long = pDragDropHook.HitElement.PersID

                If IsShapeAPanel(tmpShape.instanceshape) Then
                    'load into variable if correct
                    Dim tmpzElem As interop.ICApiIronCAD.IZElement = XFormTShapeToIZElement(tmpShape)
                    Dim tmpPanel As Pannello = New Pannello(tmpShape.instanceshape, tmpzElem)
                    Dim iBorder As Integer = -1

                    If (pDragDropHook.HitElementType = IronCADCOMInterop.EyeHitElementTypes.triElementHitTypeFace) Then

                        ' Only the panel's default-indexed entries 0 and 1 are checked as covers.
                        ' Entry 0 is tested first, so if both match, 0 is chosen.
                        If tmpPanel(0).BodyFaceID = dwPID Then
                            iBorder = 0
                        Else
                            If tmpPanel(1).BodyFaceID = dwPID Then
                                iBorder = 1
                            End If
                        End If
                    Else
                        If (pDragDropHook.HitElementType = IronCADCOMInterop.EyeHitElementTypes.triElementHitTypeEdge) Then
                            Dim zPart As interop.ICApiIronCAD.IZPart = tmpzElem
                            Dim lBod As interop.ICApiIronCAD.IZBody
                            lBod = zPart.GetBody(True)
                            Dim zBodyEdge As interop.ICApiIronCAD.IZBodyEdge = lBod
                            Dim edgeFaceIDS As Object = Nothing
                            zBodyEdge.GetEdgeFaceIds(CInt(dwPID), edgeFaceIDS)
                            If Not edgeFaceIDS Is Nothing Then
                                ' Either face adjacent to the hit edge can match a cover. For
                                ' example, if entry 0 has no match but entry 1 has face ID 7 and
                                ' edgeFaceIDS holds 3 and 7, the index is 1.
                                If (tmpPanel(0).BodyFaceID = edgeFaceIDS(0)) Or (tmpPanel(0).BodyFaceID = edgeFaceIDS(1)) Then
                                    iBorder = 0
                                Else
                                    If (tmpPanel(1).BodyFaceID = edgeFaceIDS(0)) Or (tmpPanel(1).BodyFaceID = edgeFaceIDS(1)) Then
                                        iBorder = 1
                                    End If
                                End If
                            End If
                        End If
                    End If
                    If iBorder >= 0 Then
                        ' Marks the chosen cover before the modal cover dialog opens.
                        tmpPanel.HilightSelectedCover(iBorder)
                        'load form
                        Dim uWindow As Win32HWNDWrapper
                        Dim frmUI As dlgSetCover = New dlgSetCover()
                        Dim iResult As Integer = App.hwnd
                        uWindow = New Win32HWNDWrapper(iResult)
                        frmUI.GARDENIAPanel = tmpPanel
                        frmUI.ICBaseApp = mApp
                        frmUI.CoverNumber = iBorder
                        ' CoverNumber 0 or 1 tells the modal dialog which cover to edit.
                        frmUI.ShowDialog(uWindow)
                    Else
                        MessageBox.Show(My.Resources.SN_BADFACESELECTION, "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Else
                    MessageBox.Show(My.Resources.SN_BADFACESELECTION, "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                Dim zSceneDoc As interop.ICApiIronCAD.IZSceneDoc = mApp.ActiveDoc
                Dim zSelMgr As interop.ICApiIronCAD.IZSelectionMgr = zSceneDoc.SelectionMgr
                zSelMgr.RemoveAllFromSelection()
                zSelMgr.SelectionFilterType = eZSelectionType.Z_SEL_FACE
                'dialog to choose one face
                Dim uWindow As Win32HWNDWrapper
                Dim frmUI As dlgSelectFaces = New dlgSelectFaces()
                Dim iResult As Integer = App.hwnd
                uWindow = New Win32HWNDWrapper(iResult)
                ' SelectionType 1 marks the face picking request as a cover, as opposed to a
                ' border with 0.
                frmUI.SelectionType = 1
                frmUI.ICPage = m_objPage
                frmUI.ICBaseApp = mApp
                ' Modeless like the border branch; the picking dialog takes over after this method
                ' returns.
                frmUI.Show(uWindow)
            End If
    End Sub

End Class
